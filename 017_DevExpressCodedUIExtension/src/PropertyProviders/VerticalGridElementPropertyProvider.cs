/*
 * Sets properties of vertical grid rows and cells by changing the element's
 * VerticalGridElementVariableInfo and sending it, with the element's ElementInfo, through
 * VerticalGridMethods on the grid's window handle. SetPropertyValue picks the row or cell handler
 * by element type. Rows take expansion, fixing, heights, cell lengths and drag moves, and drag
 * moves go through DragRowAction instead of the variable info. Cells take width, value and active
 * editor value.
 */
using System;
using System.Linq;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Keyboard = Microsoft.VisualStudio.TestTools.UITesting.Keyboard;
using System.Runtime.Remoting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;


namespace DevExpress.CodedUIExtension.PropertyProviders {
	public class VerticalGridElementPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, VerticalGridElementBaseTechnologyElement technologyElement, string propertyName, object propertyValue) {
			// An element that is neither a row nor a cell is ignored.
			if(technologyElement is VerticalGridRowTechnologyElement) {
				SetRowPropertyValue(uiTestControl, (technologyElement as VerticalGridRowTechnologyElement), propertyName, propertyValue);
				return;
			}
			if(technologyElement is VerticalGridCellTechnologyElement) {
				SetCellPropertyValue(uiTestControl, (technologyElement as VerticalGridCellTechnologyElement), propertyName, propertyValue);
				return;
			}
		}
		protected static void SetRowPropertyValue(UITestControl uiTestControl, VerticalGridRowTechnologyElement row, string propertyName, object propertyValue) {
			VerticalGridElementVariableInfo variableInfo = row.VariableInfo;
			if(propertyName == "Expanded") {
				variableInfo.Expanded = (bool)propertyValue;
			} else if(propertyName == "Fixed") {
				string newFixedValue = (string)propertyValue;
				// Any other Fixed text leaves Fixed as it was, yet the info is still applied.
				if(newFixedValue == "Top" || newFixedValue == "Bottom" || newFixedValue == "None") {
					variableInfo.Fixed = newFixedValue;
				}
			} else if(propertyName == "RowHeight") {
				// Height accepts an int or its string form, e.g. "25" becomes 25; other types
				// throw InvalidCastException.
				if(propertyValue is int) {
					variableInfo.Height = (int)propertyValue;
				} else {
					variableInfo.Height = CodedUIUtils.ConvertFromString<int>((string)propertyValue);
				}
			} else if(propertyName == "CellLengths") {
				variableInfo.CellLengths = (string)propertyValue;
				IpcConnectionHelper.GetRemoteObject(row.WindowHandle).VerticalGridMethods.ApplyVerticalGridElementVariableInfo(row.WindowHandle, row.ElementInfo, variableInfo);
			} else if(propertyName == "HeaderCellLengths") {
				variableInfo.HeaderCellLengths = (string)propertyValue;
				IpcConnectionHelper.GetRemoteObject(row.WindowHandle).VerticalGridMethods.ApplyVerticalGridElementVariableInfo(row.WindowHandle, row.ElementInfo, variableInfo);
			}
			// DraggingDestination sits outside the chain above, so no variable info is applied for
			// it; every other name, known or not, ends in the apply call below.
			if(propertyName == "DraggingDestination") {
				string parentRowName = null;
				string rowIndex = null;
				string sourceRowName = null;
				// A DraggingDestination value that is not a string does nothing.
				if(propertyValue is string) { 
					// The tagged form "P[Row]S[ParentName]3" splits into parentRowName P,
					// sourceRowName S and rowIndex 3, read around the two tags in that order.
					if((propertyValue as string).Contains("[Row]")) {
						parentRowName = Utilities.GetStringBetweenTwoSubstrings((string)propertyValue, null, "[Row]");
						sourceRowName = Utilities.GetStringBetweenTwoSubstrings((string)propertyValue, "[Row]", "[ParentName]");
						rowIndex = Utilities.GetStringBetweenTwoSubstrings((string)propertyValue, "[ParentName]", null);
						IpcConnectionHelper.GetRemoteObject(row.WindowHandle).VerticalGridMethods.DragRowAction(row.WindowHandle, row.ElementInfo.RowName, sourceRowName, rowIndex, parentRowName);
						return;
					} else {
						// The untagged form passes the whole string as parentRowName with a null
						// source and index; unless it is "MoveToEnd", the row's right
						// customization tab page is then opened.
						parentRowName = (string)propertyValue;
						IpcConnectionHelper.GetRemoteObject(row.WindowHandle).VerticalGridMethods.DragRowAction(row.WindowHandle, row.ElementInfo.RowName, sourceRowName, rowIndex, parentRowName);
						if(parentRowName != "MoveToEnd") {
							IpcConnectionHelper.GetRemoteObject(row.WindowHandle).VerticalGridMethods.OpenRightCustomizationTabPage(row.WindowHandle, row.ElementInfo.RowName);
						}
						return;
					}
				}
			} else {
				IpcConnectionHelper.GetRemoteObject(row.WindowHandle).VerticalGridMethods.ApplyVerticalGridElementVariableInfo(row.WindowHandle, row.ElementInfo, variableInfo);
			}
		}
		protected static void SetCellPropertyValue(UITestControl uiTestControl, VerticalGridCellTechnologyElement cell, string propertyName, object propertyValue) {
			VerticalGridElementVariableInfo variableInfo = cell.VariableInfo;
			// A null value stays null instead of going through ConvertToString.
			string valueAsString;
			if(propertyValue != null) {
				valueAsString = CodedUIUtils.ConvertToString(propertyValue);
			} else {
				valueAsString = null;
			}
			switch (propertyName) {
				case DXPropertyNames.VerticalGridCell.CellWidth:
					if(propertyValue is int) {
						variableInfo.Width = (int)propertyValue;
					} else {
						variableInfo.Width = CodedUIUtils.ConvertFromString<int>((string)propertyValue);
					}
					IpcConnectionHelper.GetRemoteObject(cell.WindowHandle).VerticalGridMethods.ApplyVerticalGridElementVariableInfo(cell.WindowHandle, cell.ElementInfo, variableInfo);
					break;
				// The new text is tagged with the type of the cell's current value, so cell.Value
				// must not be null.
				case DXPropertyNames.VerticalGridCell.ValueAsString:
					variableInfo.Value.ValueAsString = valueAsString;
					variableInfo.Value.ValueTypeName = cell.Value.GetType().FullName;
					IpcConnectionHelper.GetRemoteObject(cell.WindowHandle).VerticalGridMethods.ApplyVerticalGridElementVariableInfo(cell.WindowHandle, cell.ElementInfo, variableInfo);
					break;
				// Here the type comes from the new value itself; a null value sends null text and
				// a null type name.
				case DXPropertyNames.VerticalGridCell.Value:
					variableInfo.Value.ValueAsString = valueAsString;
					if(propertyValue != null) {
						variableInfo.Value.ValueTypeName = propertyValue.GetType().FullName;
					} else {
						variableInfo.Value.ValueTypeName = null;
					}
					IpcConnectionHelper.GetRemoteObject(cell.WindowHandle).VerticalGridMethods.ApplyVerticalGridElementVariableInfo(cell.WindowHandle, cell.ElementInfo, variableInfo);
					break;
				case DXPropertyNames.VerticalGridCell.ActiveEditorValue:
					// The call asks for the active editor's handle; a zero handle gets one retry
					// after 50 ms, and if it is still zero the value is dropped.
					IntPtr remoteActiveEditorHandle = IpcConnectionHelper.GetRemoteObject(cell.WindowHandle).VerticalGridMethods.GetVerticalGridActiveEditorHandleOrSetActiveEditor(cell.WindowHandle, cell.ElementInfo.RowName, cell.ElementInfo.RecordIndex, cell.ElementInfo.CellIndex);
					if(remoteActiveEditorHandle == IntPtr.Zero) {
						Thread.Sleep(50);
						remoteActiveEditorHandle = IpcConnectionHelper.GetRemoteObject(cell.WindowHandle).VerticalGridMethods.GetVerticalGridActiveEditorHandleOrSetActiveEditor(cell.WindowHandle, cell.ElementInfo.RowName, cell.ElementInfo.RecordIndex, cell.ElementInfo.CellIndex);
					}
					if(remoteActiveEditorHandle != IntPtr.Zero) {
						// The value goes to the editor's own EditValue, tagged with the type of
						// the cell's current value.
						IpcConnectionHelper.GetRemoteObject(remoteActiveEditorHandle).SetProperty(remoteActiveEditorHandle, DXPropertyNames.TextEdit.EditValue, valueAsString, cell.Value.GetType().ToString());
					}
					break;
			}
		}
	}
}
