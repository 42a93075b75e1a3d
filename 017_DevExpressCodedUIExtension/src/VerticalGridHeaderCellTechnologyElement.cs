/*
 * Presents the header cell of a vertical grid or property grid row as a Coded UI technology
 * element. The element's name joins the row name and the caption, and FillElementInfoFromName
 * reads that name back, so a header cell can be rebuilt from a search name alone. Text and
 * VisibleIndex come from VariableInfo, while CellWidth asks the remote grid each time it is read.
 * The only children this element resolves itself are header-cell images; every other search goes
 * to the base class.
 */
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class VerticalGridHeaderCellTechnologyElement : VerticalGridRowChildBaseTechnologyElement {
		public VerticalGridHeaderCellTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		public VerticalGridHeaderCellTechnologyElement(VerticalGridRowTechnologyElement verticalGridRow, string name) : base(verticalGridRow, name) { }
		/// <summary>
		/// The base class fills its share of elementInfo first, and then the caption is taken from
		/// the text after the "[Name]" marker, which matches the format GetName writes.
		/// </summary>
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			base.FillElementInfoFromName(name, ref elementInfo);
			elementInfo.RowCaption = Utilities.GetStringBetweenTwoSubstrings(name, "[Name]", null);
		}
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.HeaderCell;
		}
		public override string ControlTypeName {
			get {
				// The parent's kind decides whether a property-grid or a vertical-grid type name
				// is reported, and ClassName below makes the same choice.
				return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXControlTypes.PropertyGridHeaderCell : TestControlsHelper.DXControlTypes.VerticalGridHeaderCell;
			}
		}
		protected override string GetName() {
			// For example, row name "price" and caption "Unit Price" give "price[Name]Unit Price".
			return ElementInfo.RowName + "[Name]" + ElementInfo.RowCaption;
		}
		protected override string GetFriendlyName() {
			return Text;
		}
		public int VisibleIndex { get { return VariableInfo.VisibleIndex; } }
		/// <summary>
		/// Each read makes a fresh IPC call for the element's variable info and keeps only the
		/// width.
		/// </summary>
		public int CellWidth { get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementVariableInfo(WindowHandle, ElementInfo).Width; } }
		public override string Text { get { return VariableInfo.DisplayText; } }
		public override string ClassName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXClassNames.PropertyGridHeaderCell : TestControlsHelper.DXClassNames.VerticalGridHeaderCell; }
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case TestControlsHelper.DXValues.Text: return Text;
				case TestControlsHelper.DXValues.RowName: return ElementInfo.RowName;
				// RowIndex is answered with the visible index, not with a data index.
				case TestControlsHelper.DXValues.RowIndex: return VisibleIndex;
				case TestControlsHelper.DXValues.CellWidth: return CellWidth;
			}
			return base.GetPropertyValue(propertyName);
		}
		/// <summary>
		/// A search for any class other than the two image classes leaves the list empty, so the
		/// base class answers it.
		/// </summary>
		public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			List<UITechnologyElement> children = new List<UITechnologyElement>();
			switch(searchProperties.ClassName.Value) {
				case TestControlsHelper.DXClassNames.VerticalGridHeaderCellImage:
				case TestControlsHelper.DXClassNames.PropertyGridHeaderCellImage:
					children.Add(new VerticalGridHeaderCellImageTechnologyElement(this, searchProperties.Name.Value));
					break;
			}
			return children.Count != 0 ? children.ToArray() : base.GetChildren(searchProperties);
		}
	}
}
