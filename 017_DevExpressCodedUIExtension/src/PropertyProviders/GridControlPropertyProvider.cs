/*
 * Applies grid property values during playback by sending them to the tested grid control over
 * IPC. SetPropertyValue turns the value into a string and routes it by property name to a setter;
 * unknown names do nothing. Most setters cut the string into fields between bracketed markers and
 * parse any numeric fields. They make one remote grid call only when every numeric field parses,
 * so a malformed string sends nothing.
 */
namespace DevExpress.CodedUIExtension.PropertyProviders {
	#region using

	using System;
	using Microsoft.VisualStudio.TestTools.UITesting;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.CodedUIExtension.DXTestControls.v22_2;

	#endregion using

	public class GridControlPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
			string valueAsString = null;
			if (propertyValue != null)
				valueAsString = propertyValue.ToString();
			switch (propertyName) {
				case "BandPositionAsString":
					SetBandPositionAsStringProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case "BandWidthAsString":
					SetBandWidthAsStringProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case "ColumnPositionAsString":
					SetColumnPositionAsStringProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case "ColumnWidthAsString":
					SetColumnWidthAsStringProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case "FilterString":
					SetFilterStringProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case "FocusedCell":
					SetFocusedCellProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case "FocusedCellAsString":
					SetFocusedCellAsStringProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
				case "FocusedRowAsString":
					SetFocusedRowAsStringProperty(uiTestControl, propertyName, propertyValue, valueAsString);
					break;
			}
		}

		protected static void SetColumnPositionAsStringProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			// The [BandName] marker decides the path. Advanced banded views carry a band and a row
			// index for each column; plain grid views do not.
			if (valueAsString.Contains("[BandName]")) {
				string viewName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[View]", "[Column]");
				string columnName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Column]", "[BandName]");
				string bandName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[BandName]", "[RowIndex]");
				// Expected field order is
				// [View][Column][BandName][RowIndex][VisibleIndex][GroupIndex]. Each field is read
				// up to the next marker, and the last field is read with no end marker.
				string rowIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[RowIndex]", "[VisibleIndex]");
				string visibleIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[VisibleIndex]", "[GroupIndex]");
				string groupIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[GroupIndex]", null);
				int intVisibleIndex;
				int intGroupIndex;
				int intRowIndex;
				// All three indexes must parse; if any one fails, no remote call is made.
				if (int.TryParse(visibleIndex, out intVisibleIndex) &&
					int.TryParse(groupIndex, out intGroupIndex) &&
					int.TryParse(rowIndex, out intRowIndex)) {
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GridMethods.SetAdvBandedGridViewColumnPosition(uiTestControl.WindowHandle, viewName, columnName, bandName, intRowIndex, intVisibleIndex, intGroupIndex);
				}
			}
			else {
				// Plain views use the order [View][Column][VisibleIndex][GroupIndex]. For
				// "[View]gridView1[Column]colName[VisibleIndex]2[GroupIndex]-1", the column is
				// moved to visible index 2 with group index -1.
				string viewName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[View]", "[Column]");
				string columnName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Column]", "[VisibleIndex]");
				string visibleIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[VisibleIndex]", "[GroupIndex]");
				string groupIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[GroupIndex]", null);
				int intVisibleIndex;
				int intGroupIndex;
				if (int.TryParse(visibleIndex, out intVisibleIndex) && int.TryParse(groupIndex, out intGroupIndex)) {
					// This remote method takes the column name before the view name, unlike the
					// banded call above.
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GridMethods.SetGridViewColumnPosition(uiTestControl.WindowHandle, columnName, viewName, intVisibleIndex, intGroupIndex);
				}
			}
		}

		protected static void SetColumnWidthAsStringProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			// Format is [View][Column][Width]. A width that is not an int, such as "80.5", sends
			// nothing.
			string viewName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[View]", "[Column]");
			string columnName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Column]", "[Width]");
			string stringWidth = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Width]", null);
			int width;
			if (int.TryParse(stringWidth, out width)) {
				// The column name comes before the view name in this call.
				IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GridMethods.SetColumnWidth(uiTestControl.WindowHandle, columnName, viewName, width);
			}
		}

		protected static void SetBandPositionAsStringProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			// Format is [View][BandName][ParentBand][VisibleIndex]. The parent band name is passed
			// on as read.
			string viewName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[View]", "[BandName]");
			string bandName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[BandName]", "[ParentBand]");
			string parentBandName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[ParentBand]", "[VisibleIndex]");
			string visibleIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[VisibleIndex]", null);
			int intVisibleIndex;
			if (int.TryParse(visibleIndex, out intVisibleIndex)) {
				IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GridMethods.SetBandPosition(uiTestControl.WindowHandle, viewName, bandName, parentBandName, intVisibleIndex);
			}
		}

		protected static void SetBandWidthAsStringProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			// Format is [View][BandName][Width], with the width parsed as an int.
			string viewName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[View]", "[BandName]");
			string bandName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[BandName]", "[Width]");
			string stringWidth = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[Width]", null);
			int width;
			if (int.TryParse(stringWidth, out width)) {
				IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GridMethods.SetBandWidth(uiTestControl.WindowHandle, viewName, bandName, width);
			}
		}

		protected static void SetFilterStringProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			// The filter text after [FilterString] is sent as read, with no parsing or check.
			string viewName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[View]", "[FilterString]");
			string filterString = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[FilterString]", null);
			IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GridMethods.SetActiveFilterString(uiTestControl.WindowHandle, viewName, filterString);
		}

		protected static void SetFocusedRowAsStringProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			int rowHandle;
			string columnName, viewName;
			// Row, column and view come from GridControlTechnologyElement.GetRowColumnFromString.
			// The decoded column is dropped and null is sent, so only the row gets focus.
			if (GridControlTechnologyElement.GetRowColumnFromString(valueAsString, out rowHandle, out columnName, out viewName)) {
				IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GridMethods.SetGridFocus(uiTestControl.WindowHandle, rowHandle, null, viewName);
			}
		}

		protected static void SetFocusedCellAsStringProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			int rowHandle;
			string columnName, viewName;
			if (GridControlTechnologyElement.GetRowColumnFromString(valueAsString, out rowHandle, out columnName, out viewName)) {
				// Decodes the value the same way as the row setter, but passes the column too, so
				// a single cell gets focus.
				IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GridMethods.SetGridFocus(uiTestControl.WindowHandle, rowHandle, columnName, viewName);
			}
		}

		protected static void SetFocusedCellProperty(UITestControl uiTestControl, string propertyName, object propertyValue, string valueAsString) {
			// Expects a DXCell object, not a string, and uses the cell's own window handle rather
			// than the control's. Any other value type is ignored.
			if (propertyValue is DXCell) {
				DXCell DXCell = propertyValue as DXCell;
				IpcConnectionHelper.GetRemoteObject(DXCell.WindowHandle).GridMethods.SetGridFocus(DXCell.WindowHandle, DXCell.RowHandle, DXCell.ColumnName, DXCell.ViewName);
			}
		}
	}
}
