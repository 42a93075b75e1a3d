/*
 * Represents one cell of a vertical grid or property grid row. Its identity is the row name plus a
 * record index and a cell index. GetName writes these into the search name and
 * FillElementInfoFromName reads them back. Display text, value and visible index come from cached
 * remote variable info, and the indices come from the stored element info.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;

	[ComVisible(true)]
	public class VerticalGridCellTechnologyElement : VerticalGridRowChildBaseTechnologyElement {
		public VerticalGridCellTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) { }
		public VerticalGridCellTechnologyElement(VerticalGridRowTechnologyElement verticalGridRow, string name) : base(verticalGridRow, name) { }
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			base.FillElementInfoFromName(name, ref elementInfo);
			// A vertical grid name such as "Price[RecordIndex]2[CellIndex]0" gives RecordIndex 2
			// from the text between the markers and CellIndex 0 from the text after "[CellIndex]".
			// Property grid names have no markers, so the indices are left as the base step set
			// them.
			if(name.Contains("[RecordIndex]") && name.Contains("[CellIndex]")) {
				string recordIndex = Utilities.GetStringBetweenTwoSubstrings(name, "[RecordIndex]", "[CellIndex]");
				string cellIndex = Utilities.GetStringBetweenTwoSubstrings(name, "[CellIndex]", null);
				elementInfo.RecordIndex = CodedUIUtils.ConvertFromString<int>(recordIndex);
				elementInfo.CellIndex = CodedUIUtils.ConvertFromString<int>(cellIndex);
			}
		}
		public override void SetElementType(ref VerticalGridElementInfo elementInfo) {
			elementInfo.ElementType = VerticalGridElements.Cell;
		}
		public override string ControlTypeName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return TestControlsHelper.DXControlTypes.PropertyGridCell;
				return TestControlsHelper.DXControlTypes.VerticalGridCell;
			}
		}
		/// <summary>
		/// Two cells are equal only if row name, record index and cell index all match, and the
		/// base comparison also holds.
		/// </summary>
		public override bool Equals(IUITechnologyElement element) {
			return (element is VerticalGridCellTechnologyElement) &&
				((element as VerticalGridCellTechnologyElement).ElementInfo.RowName == ElementInfo.RowName) &&
				((element as VerticalGridCellTechnologyElement).ElementInfo.RecordIndex == ElementInfo.RecordIndex) &&
				((element as VerticalGridCellTechnologyElement).ElementInfo.CellIndex == ElementInfo.CellIndex) &&
							base.Equals(element);
		}
		protected override string GetName() {
			// Property grid cells are named by row alone, e.g. "PriceCell". Vertical grid cells
			// also carry both indices.
			if(IsPropertyGridControlElement(Parent))
				return ElementInfo.RowName + "Cell";
			return ElementInfo.RowName + "[RecordIndex]" + ElementInfo.RecordIndex + "[CellIndex]" + ElementInfo.CellIndex;
		}
		protected override string GetFriendlyName() {
			// The current display text is included, so a row "Price" showing "12.5" gets
			// "[Row]Price12.5". The friendly name changes when the value changes.
			return "[Row]" + ElementInfo.RowName + Text;
		}
		public override string Text {
			get { return VariableInfo.DisplayText; }
		}
		public override string ValueAsString {
			get { return VariableInfo.Value.ValueAsString; }
		}
		public virtual int VisibleIndex {
			get { return VariableInfo.VisibleIndex; }
		}
		public virtual int RecordIndex {
			get { return ElementInfo.RecordIndex; }
		}
		public virtual int CellIndex {
			get { return ElementInfo.CellIndex; }
		}
		public virtual int CellWidth {
			// Width makes a fresh remote call on every read instead of using the 50 ms
			// VariableInfo cache.
			get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).VerticalGridMethods.GetVerticalGridElementVariableInfo(WindowHandle, ElementInfo).Width; }
		}
		public object Value {
			get { return CodedUIUtils.GetValue(VariableInfo.Value); }
		}
		public override String ClassName {
			get {
				if(IsPropertyGridControlElement(Parent))
					return "PropertyGridCell";
				return "VerticalGridCell";
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "ValueAsString":
					return ValueAsString;
				case "Text":
					return Text;
				case "Value":
					return Value;
				case "RowIndex":
					// "RowIndex" is answered with the visible index from remote state, not with an
					// index stored in the element info.
					return VisibleIndex;
				case "RecordIndex":
					return RecordIndex;
				case "CellIndex":
					return CellIndex;
				case "RowName":
					return ElementInfo.RowName;
				case "CellWidth":
					return CellWidth;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}
	}
}
