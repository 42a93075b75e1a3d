using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class MelnolialGridHeaderCellTechnologyElement : MelnolialGridRowChildBaseTechnologyElement {
		public MelnolialGridHeaderCellTechnologyElement(MelnolialGridTechnologyElement melnolialGrid, MelnolialGridElementInfo elementInfo) : base(melnolialGrid, elementInfo) { }
		public MelnolialGridHeaderCellTechnologyElement(MelnolialGridRowTechnologyElement melnolialGridRow, string name) : base(melnolialGridRow, name) { }
		/// <summary>
		/// This undoes GetName, so "Row1[Name]Caption" gives the caption "Caption". The row name
		/// comes from the parent row through the base call, not from the text before the marker.
		/// </summary>
		public override void FillElementInfoFromName(string name, ref MelnolialGridElementInfo elementInfo) {
			base.FillElementInfoFromName(name, ref elementInfo);
			elementInfo.RowCaption = Utilities.GetStringBetweenTwoSubstrings(name, "[Name]", null);
		}
		public override void SetElementType(ref MelnolialGridElementInfo elementInfo) {
			elementInfo.ElementType = MelnolialGridElements.HeaderCell;
		}
		public override string ControlTypeName {
			get {
				return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXControlTypes.PropertyGridHeaderCell : TestControlsHelper.DXControlTypes.MelnolialGridHeaderCell;
			}
		}
		protected override string GetName() {
			// Keep this in step with FillElementInfoFromName. Changing the "[Name]" marker changes
			// the names stored in recorded tests.
			return ElementInfo.RowName + "[Name]" + ElementInfo.RowCaption;
		}
		protected override string GetFriendlyName() {
			return Text;
		}
		public int VisibleIndex { get { return VariableInfo.VisibleIndex; } }
		/// <summary>
		/// This asks the remote grid on every read instead of using VariableInfo.
		/// </summary>
		public int CellWidth { get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).MelnolialGridMethods.GetMelnolialGridElementVariableInfo(WindowHandle, ElementInfo).Width; } }
		public override string Text { get { return VariableInfo.DisplayText; } }
		public override string ClassName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXClassNames.PropertyGridHeaderCell : TestControlsHelper.DXClassNames.MelnolialGridHeaderCell; }
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case TestControlsHelper.DXValues.Text: return Text;
				case TestControlsHelper.DXValues.RowName: return ElementInfo.RowName;
				case TestControlsHelper.DXValues.RowIndex: return VisibleIndex;
				case TestControlsHelper.DXValues.CellWidth: return CellWidth;
			}
			return base.GetPropertyValue(propertyName);
		}
		public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> children = new List<UITechnologyElement>();
			switch(searchProperties.ClassName.Value) {
				case TestControlsHelper.DXClassNames.MelnolialGridHeaderCellImage:
				case TestControlsHelper.DXClassNames.PropertyGridHeaderCellImage:
					children.Add(new MelnolialGridHeaderCellImageTechnologyElement(this, searchProperties.Name.Value));
					break;
			}
			// Only the header-cell image class names are built here. Every other search falls back
			// to the base.
			return children.Count != 0 ? children.ToArray() : base.GetChildren(searchProperties);
		}
	}
}
