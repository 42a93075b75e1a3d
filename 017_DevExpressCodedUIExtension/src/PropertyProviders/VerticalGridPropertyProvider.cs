/*
 * Passes property changes on a vertical grid control to the program under test over the IPC
 * connection. SetPropertyValue turns the value into text once and then branches on the property
 * name. The three focus properties parse or unpack that value into a row name plus record and cell
 * indices, and each one ends in the remote SetVerticalGridFocus call. The three layout properties
 * pass the text unchanged to the remote object's generic SetProperty.
 */
using System;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Keyboard = Microsoft.VisualStudio.TestTools.UITesting.Keyboard;
using System.Runtime.Remoting;
using System.Reflection;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;


namespace DevExpress.CodedUIExtension.PropertyProviders {
	/// <summary>
	/// Sets properties on the vertical grid control itself. A null value reaches the remote side as
	/// a null string.
	/// </summary>
	public class VerticalGridPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
			string valueAsString = null;
			if(propertyValue != null) {
				valueAsString = propertyValue.ToString();
			}
			// The switch has no default, so a property name not listed here sends nothing and
			// raises no error.
			switch (propertyName) {
				case DXPropertyNames.VerticalGrid.FocusedCell:
					SetFocusedCellProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case DXPropertyNames.VerticalGrid.FocusedCellAsString:
					SetFocusedCellAsStringProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case DXPropertyNames.VerticalGrid.FocusedRowAsString:
					SetFocusedRowAsStringProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case DXPropertyNames.VerticalGrid.RecordWidth:
					// The width and interval values go across as plain text under fixed property
					// names. The remote side does any parsing, and a null value is sent as null.
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "RecordWidth", valueAsString);
					break;
				case DXPropertyNames.VerticalGrid.RowHeaderWidth:
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "RowHeaderWidth", valueAsString);
					break;
				case DXPropertyNames.VerticalGrid.RecordsInterval:
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "RecordsInterval", valueAsString);
					break;
			}
		}
		/// <summary>
		/// The row and cell variants parse the same way. When there are no index markers, both
		/// indices are -1.
		/// </summary>
		protected static void SetFocusedRowAsStringProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			int recordIndex, cellIndex;
			string rowNameExt = GetFocusIndexes(valueAsString, out recordIndex, out cellIndex);
			// The handle is read through GetProperty on the grid control. It picks the remote
			// object and also names the grid window that takes the focus.
			IntPtr vGridHandle = (IntPtr)uiTestControl.GetProperty("WindowHandle");
			IpcConnectionHelper.GetRemoteObject(vGridHandle).VerticalGridMethods.SetVerticalGridFocus(vGridHandle, rowNameExt, recordIndex, cellIndex);
		}
		protected static void SetFocusedCellAsStringProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			int recordIndex, cellIndex;
			string rowNameExt = GetFocusIndexes(valueAsString, out recordIndex, out cellIndex);
			IntPtr vGridHandle = (IntPtr)uiTestControl.GetProperty("WindowHandle");
			// This makes the same remote call as the row variant, so a string with both markers
			// focuses that cell through either property.
			IpcConnectionHelper.GetRemoteObject(vGridHandle).VerticalGridMethods.SetVerticalGridFocus(vGridHandle, rowNameExt, recordIndex, cellIndex);
		}
		/// <summary>
		/// The value must be a DXVerticalGridCell. Anything else is ignored.
		/// </summary>
		protected static void SetFocusedCellProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			if(propertyValue is DXVerticalGridCell) {
				DXVerticalGridCell cell = propertyValue as DXVerticalGridCell;
				// The handle comes from the cell, not from uiTestControl, so the focus is set on
				// whatever grid window the cell reports.
				IntPtr vGridHandle = (IntPtr)cell.GetProperty("WindowHandle");
				IpcConnectionHelper.GetRemoteObject(vGridHandle).VerticalGridMethods.SetVerticalGridFocus(vGridHandle, cell.RowName, cell.RecordIndex, cell.CellIndex);
			}
		}
		/// <summary>
		/// "Row1[RecordIndex]2[CellIndex]0" yields "Row1", with record index 2 and cell index 0.
		/// The markers count only when both are present. The input must not be null.
		/// </summary>
		private static string GetFocusIndexes(string valueAsString, out int recordIndex, out int cellIndex) {
			// Both markers are needed. With only one, as in "Row1[RecordIndex]2", the else branch
			// runs, and the whole string becomes the row name with both indices -1.
			if(valueAsString.Contains("[RecordIndex]") && valueAsString.Contains("[CellIndex]")) {
				string recordIndexAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[RecordIndex]", "[CellIndex]");
				// The cell index is all the text after the first "[CellIndex]", up to the end of
				// the string.
				string cellIndexAsString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[CellIndex]", null);
				recordIndex = CodedUIUtils.ConvertFromString<int>(recordIndexAsString);
				cellIndex = CodedUIUtils.ConvertFromString<int>(cellIndexAsString);
				// The row name is the text before the first "[RecordIndex]", so a row name must
				// not itself contain that marker.
				return Utilities.GetStringBetweenTwoSubstrings(valueAsString, null, "[RecordIndex]");
			} else {
				recordIndex = -1;
				cellIndex = -1;
				return valueAsString;
			}
		}
	}
}
