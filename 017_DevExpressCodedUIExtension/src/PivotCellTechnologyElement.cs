/*
 * Exposes one pivot grid data cell to Coded UI tests, identified by its column and row indexes.
 * The name round-trips: GetName writes "[Column]c[Row]r" and FillElementInfoFromName reads the
 * same markers back into the indexes. The properties that read the cell's value and text call
 * UpdateInfo first so they report the current state rather than what was captured when the element
 * was built. GetPropertyValue maps property names onto those properties and falls back to the base
 * class. ActiveEditor asks the remote side for the in-place editor's window handle and tries a
 * second time after a wait.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using PivotGridElements = DevExpress.Utils.CodedUISupport.PivotGridElements;


namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class PivotCellTechnologyElement : PivotGridElementBaseTechnologyElement { 
		public PivotCellTechnologyElement(PivotGridControlTechnologyElement pivot, PivotGridElementInfo elementInfo)
			: base(pivot, elementInfo) {
		}
		public PivotCellTechnologyElement(PivotGridControlTechnologyElement pivot, string name)
			: base(pivot, name) {
		}
		public override void FillElementInfoFromName(string name, ref PivotGridElementInfo elementInfo) {
			// Both markers must be present, or the element info is left untouched. For
			// "[Column]3[Row]7" the column text is "3", taken between the two markers, and the row
			// text is "7", taken from "[Row]" to the end. If either piece fails to parse, that
			// index keeps its previous value.
			if(name.Contains("[Row]") && name.Contains("[Column]")) {
				string columnIndex = Utilities.GetStringBetweenTwoSubstrings(name, "[Column]", "[Row]");
				string rowIndex = Utilities.GetStringBetweenTwoSubstrings(name, "[Row]", null);
				int rowIndexValue;
				int columnIndexValue;
				if(int.TryParse(columnIndex, out columnIndexValue)) {
					elementInfo.ColumnIndex = columnIndexValue;
				}
				if(int.TryParse(rowIndex, out rowIndexValue)) {
					elementInfo.RowIndex = rowIndexValue;
				}
			}
		}
		public override void SetElementType(ref PivotGridElementInfo elementInfo) {
			elementInfo.ElementType = PivotGridElements.Cell;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.PivotGridCell; }
		}
		/// <summary>
		/// The format must match what FillElementInfoFromName parses: column first, then row. For
		/// example, column 3 and row 7 give "[Column]3[Row]7".
		/// </summary>
		protected override string GetName() {
			return "[Column]" + this.ElementInfo.ColumnIndex + "[Row]" + this.ElementInfo.RowIndex;
		}
		protected override string GetFriendlyName() {
			return this.ElementInfo.DisplayText;
		}
		public override string Text {
			get {
				UpdateInfo();
				return ElementInfo.DisplayText;
			}
		}
		public override string ValueAsString {
			get {
				UpdateInfo();
				return ElementInfo.CellValue.ValueAsString;
			}
		}
		public object Value {
			get {
				UpdateInfo();
				return CodedUIUtils.GetValue(ElementInfo.CellValue);
			}
		}
		public override string ClassName {
			get { return "PivotGridCell"; }
		}
		/// <summary>
		/// RowIndex and ColumnIndex are read straight from ElementInfo without UpdateInfo, while
		/// the value and text properties refresh first.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "ValueAsString":
					return ValueAsString;
				case "Text":
					return Text;
				case "Value":
					return Value;
				case "RowIndex":
					return ElementInfo.RowIndex;
				case "ColumnIndex":
					return ElementInfo.ColumnIndex;
			}
			return base.GetPropertyValue(propertyName);
		}
		public DXTechnologyElement ActiveEditor
		{
			get {
				IntPtr handle = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).PivotGridMethods.GetActiveEditorHandleOrMakeItVisible(this.WindowHandle,
					ElementInfo.ColumnIndex, ElementInfo.RowIndex);
				// A zero handle on the first call triggers one wait of 20 and a second request. If
				// that also returns zero, the property returns null.
				if(handle == IntPtr.Zero) {
					Utilities.WaitForApplication(20);
					handle = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).PivotGridMethods.GetActiveEditorHandleOrMakeItVisible(this.WindowHandle,
						ElementInfo.ColumnIndex, ElementInfo.RowIndex);
				}
				if(handle != IntPtr.Zero) {					
					return UIElementFactory.GetUIElement(handle);
				}
				return null;
			}
		}
		/// <summary>
		/// The column index becomes the point's X and the row index its Y.
		/// </summary>
		public void Focus() {
			PivotGrid.FocusedCellPosition = new Point(ElementInfo.ColumnIndex, ElementInfo.RowIndex);
		}
	}
}
