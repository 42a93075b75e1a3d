/*
 * Sets properties on individual grid elements during playback. The element's type selects one
 * setter: cells, column headers, banded column headers, band headers or the filter panel check
 * box. Each setter matches the property name and makes one or two remote calls against the
 * element's window handle and view name; names a setter does not recognise do nothing. The value
 * is converted to a string once up front so each setter can use either form. PostActiveEditorValue
 * stands apart and is not reached from SetPropertyValue.
 */
namespace DevExpress.CodedUIExtension.PropertyProviders {
	using DevExpress.Utils.CodedUISupport;
	using System;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.CodedUIExtension.DXTestControls.v22_2;
	public class GridControlElementPropertyProvider {
		public static void SetPropertyValue(Microsoft.VisualStudio.TestTools.UITesting.UITestControl uiTestControl, GridControlElementTechnologyElement technologyElement, string propertyName, object propertyValue) {
			string propertyValueAsString;
			// A null value stays null instead of being converted, so setters receive null text for
			// a null value.
			if(propertyValue != null)
				propertyValueAsString = propertyValue.ToString();
			else
				propertyValueAsString = null;
			try {
				// Element types that have no case here, such as anything other than the listed
				// header, cell and check box kinds, fall through with no effect.
				switch(technologyElement.ElementType) {
					case GridControlElements.Cell:
					case GridControlElements.EmptyCell:
					case GridControlElements.RowIndicator:
						SetCellPropertyValue(uiTestControl, technologyElement, propertyName, propertyValue, propertyValueAsString);
						break;
					case GridControlElements.ColumnHeader:
					case GridControlElements.ColumnHeaderPanel:
						SetColumnHeaderPropertyValue(technologyElement, propertyName, propertyValue, propertyValueAsString);
						break;
					case GridControlElements.BandedColumnHeader:
					case GridControlElements.BandHeaderPanel:
						SetBandedColumnHeaderPropertyValue(technologyElement, propertyName, propertyValue, propertyValueAsString);
						break;
					case GridControlElements.BandHeader:
						SetBandPropertyValue(technologyElement, propertyName, propertyValue, propertyValueAsString);
						break;
					case GridControlElements.FilterPanelCheckBox:
						SetFilterPanelCheckBoxPropertyValue(technologyElement, propertyName, propertyValue, propertyValueAsString);
						break;

				}
			}
			catch {
			}
		}
		protected static void SetFilterPanelCheckBoxPropertyValue(GridControlElementTechnologyElement checkBox, string propertyName, object propertyValue, string valueAsString) {
			// CheckState values map onto the view's ActiveFilterEnabled flag: Checked gives true,
			// and every other state, including Indeterminate, gives false.
			if(propertyName == "CheckState") {
				bool newValue;
				if((System.Windows.Forms.CheckState)propertyValue == System.Windows.Forms.CheckState.Checked) {
					newValue = true;
				}
				else {
					newValue = false;
				}
				IpcConnectionHelper.GetRemoteObject(checkBox.WindowHandle).GridMethods.HandleViewViaReflection(checkBox.WindowHandle, checkBox.ViewName, "ActiveFilterEnabled", CodedUIUtils.ConvertToString(newValue), typeof(System.Boolean).FullName, true);
				return;
			}
			if(propertyName == "CheckStateAsString") {
				bool newValue;
				// This does the same mapping as CheckState, but the state is first parsed from its
				// string form with CodedUIUtils.
				if(CodedUIUtils.ConvertFromString<System.Windows.Forms.CheckState>(valueAsString) == System.Windows.Forms.CheckState.Checked)
					newValue = true;
				else
					newValue = false;
				IpcConnectionHelper.GetRemoteObject(checkBox.WindowHandle).GridMethods.HandleViewViaReflection(checkBox.WindowHandle, checkBox.ViewName, "ActiveFilterEnabled", CodedUIUtils.ConvertToString(newValue), typeof(System.Boolean).FullName, true);
				return;
			}
			if(propertyName == "Checked") {
				// The value is converted to text as given and sent with the Boolean type name,
				// with no mapping of its own.
				IpcConnectionHelper.GetRemoteObject(checkBox.WindowHandle).GridMethods.HandleViewViaReflection(checkBox.WindowHandle, checkBox.ViewName, "ActiveFilterEnabled", CodedUIUtils.ConvertToString(propertyValue), typeof(System.Boolean).FullName, true);
				return;
			}
		}
		protected static void SetCellPropertyValue(Microsoft.VisualStudio.TestTools.UITesting.UITestControl cellTestControl, GridControlElementTechnologyElement cell, string propertyName, object propertyValue, string valueAsString) {
			if(propertyName == "ValueAsString") {
				// The text is sent with the cell's recorded ValueTypeName, so the remote side
				// interprets it in the column's type rather than as a string.
				IpcConnectionHelper.GetRemoteObject(cell.WindowHandle).GridMethods.SetCellValue(cell.WindowHandle, cell.RowHandle, cell.ColumnName, cell.ViewName, valueAsString, cell.ValueTypeName);
				return;
			}
			if(propertyName == "Value") {
				// A non-null value is sent with its own runtime type name, for example
				// System.Int32 for a boxed 5. A null value is sent as null text with no type name.
				if(propertyValue != null) {
					valueAsString = CodedUIUtils.ConvertToString(propertyValue);
					IpcConnectionHelper.GetRemoteObject(cell.WindowHandle).GridMethods.SetCellValue(cell.WindowHandle, cell.RowHandle, cell.ColumnName, cell.ViewName, valueAsString, propertyValue.GetType().FullName);
				} else
					IpcConnectionHelper.GetRemoteObject(cell.WindowHandle).GridMethods.SetCellValue(cell.WindowHandle, cell.RowHandle, cell.ColumnName, cell.ViewName, null, null);
				return;
			}
			if(propertyName == "ActiveEditorValue") {
				// The type name comes from SetPropertyValueManager for this test control, not from
				// the cell element, and travels with the text in a ValueStruct.
				string valueTypeName = SetPropertyValueManager.GetValueTypeName(cellTestControl);
				ValueStruct value = new ValueStruct() { ValueAsString = valueAsString, ValueTypeName = valueTypeName };
				IpcConnectionHelper.GetRemoteObject(cell.WindowHandle).GridMethods.SetGridActiveEditorValue(cell.WindowHandle, cell.RowHandle, cell.ColumnName, cell.ViewName, value);
				return;
			}
		}
		protected static void SetBandedColumnHeaderPropertyValue(GridControlElementTechnologyElement column, string propertyName, object propertyValue, string valueAsString) {
			// Banded positions are recognised by the [RowIndex] marker. The expected shape is
			// [BandName]name[RowIndex]r[VisibleIndex]v[GroupIndex]g, and each part is taken from
			// between its marker and the next. [GroupIndex] has no end marker and runs to the end.
			if(propertyName == "ColumnPositionAsString" && valueAsString.Contains("[RowIndex]")) {
				string bandName = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[BandName]", "[RowIndex]");
				string rowIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[RowIndex]", "[VisibleIndex]");
				string visibleIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[VisibleIndex]", "[GroupIndex]");
				string groupIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[GroupIndex]", null);
				int visibleIndexParsed, groupIndexParsed, rowIndexParsed;
				// All three numbers must parse, otherwise nothing is moved. The method still
				// returns, so a malformed banded string never falls back to the plain column
				// handling.
				if(int.TryParse(visibleIndex, out visibleIndexParsed) && int.TryParse(groupIndex, out groupIndexParsed) && int.TryParse(rowIndex, out rowIndexParsed)) {
					IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.SetAdvBandedGridViewColumnPosition(column.WindowHandle, column.ViewName, column.ColumnName, bandName, rowIndexParsed, visibleIndexParsed, groupIndexParsed);
				}
				return;
			}
			// Without [RowIndex], a banded column header is handled exactly like an ordinary
			// column header.
			SetColumnHeaderPropertyValue(column, propertyName, propertyValue, valueAsString);
		}
		protected static void SetColumnHeaderPropertyValue(GridControlElementTechnologyElement column, string propertyName, object propertyValue, string valueAsString) {
			if(propertyName == "FilterString") {
				IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.SetActiveFilterString(column.WindowHandle, column.ViewName, valueAsString);
				return;
			}
			if(propertyName == "GroupIndex") {
				// int.MinValue fills the visible-index slot, so only the group index carries a
				// real value here. VisibleIndex below does the reverse.
				IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.SetGridViewColumnPosition(column.WindowHandle, column.ColumnName, column.ViewName, int.MinValue, (int)propertyValue);
				return;
			}
			if(propertyName == "VisibleIndex") {
				IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.SetGridViewColumnPosition(column.WindowHandle, column.ColumnName, column.ViewName, (int)propertyValue, int.MinValue);
				return;
			}
			if(propertyName == "SortIndex") {
				// The column is resolved to its absolute index by name first, because the
				// reflection path addresses columns as Columns[index].
				int columnAbsoluteIndex = IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.GetColumnAbsoluteIndexFromName(column.WindowHandle, column.ViewName, column.ColumnName);
				IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.HandleViewViaReflection(column.WindowHandle, column.ViewName, $"Columns[{columnAbsoluteIndex}].SortIndex", valueAsString, typeof(System.Int32).FullName, true);
				return;
			}
			if(propertyName == "SortOrder") {
				int columnAbsoluteIndex = IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.GetColumnAbsoluteIndexFromName(column.WindowHandle, column.ViewName, column.ColumnName);
				// The sort order text is interpreted as this library's own ColumnSortOrder type.
				IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.HandleViewViaReflection(column.WindowHandle, column.ViewName, $"Columns[{columnAbsoluteIndex}].SortOrder", valueAsString, typeof(DevExpress.CodedUIExtension.DXTestControls.v22_2.ColumnSortOrder).FullName, true);
				return;
			}
			if(propertyName == "Width") {
				IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.SetColumnWidth(column.WindowHandle, column.ColumnName, column.ViewName, (int)propertyValue);
				return;
			}
			if(propertyName == "OpenCustomFilterWindow") {
				IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.OpenCustomFilterWindow(column.WindowHandle, column.ColumnName, column.ViewName);
				// Waits briefly after opening the filter window before control returns to
				// playback.
				Utilities.WaitForApplication(200);
				return;
			}
			if(propertyName == "ColumnPositionAsString") {
				// The plain column form is [VisibleIndex]v[GroupIndex]g. Both numbers must parse,
				// for example "[VisibleIndex]2[GroupIndex]-1" gives 2 and -1, or the column is not
				// moved.
				string visibleIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[VisibleIndex]", "[GroupIndex]");
				string groupIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[GroupIndex]", null);
				int visibleIndexParsed, groupIndexParsed;
				if(int.TryParse(visibleIndex, out visibleIndexParsed) && int.TryParse(groupIndex, out groupIndexParsed)) {
					IpcConnectionHelper.GetRemoteObject(column.WindowHandle).GridMethods.SetGridViewColumnPosition(column.WindowHandle, column.ColumnName, column.ViewName, visibleIndexParsed, groupIndexParsed);
				}
				return;
			}
		}
		protected static void SetBandPropertyValue(GridControlElementTechnologyElement band, string propertyName, object propertyValue, string valueAsString) {
			if(propertyName == "Width") {
				IpcConnectionHelper.GetRemoteObject(band.WindowHandle).GridMethods.SetBandWidth(band.WindowHandle, band.ViewName, band.BandName, (int)propertyValue);
				return;
			}
			if(propertyName == "BandPositionAsString") {
				// The expected shape is [ParentBand]name[VisibleIndex]v. The parent band text is
				// passed on as read, and only the visible index must parse for the move to happen.
				string parentBand = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[ParentBand]", "[VisibleIndex]");
				string visibleIndex = Utilities.GetStringBetweenTwoSubstrings(valueAsString, "[VisibleIndex]", null);
				int visibleIndexParsed;
				if(int.TryParse(visibleIndex, out visibleIndexParsed)) {
					IpcConnectionHelper.GetRemoteObject(band.WindowHandle).GridMethods.SetBandPosition(band.WindowHandle, band.ViewName, band.BandName, parentBand, visibleIndexParsed);
				}
				return;
			}
		}
		/// <summary>
		/// Runs PostEditor() on the named view through the reflection helper and passes no value or
		/// type.
		/// </summary>
		public static void PostActiveEditorValue(IntPtr gridHandle, string viewName) {
			IpcConnectionHelper.GetRemoteObject(gridHandle).GridMethods.HandleViewViaReflection(gridHandle, viewName, $"PostEditor()", null, null, true);
		}
	}
}
