/*
 * Turns recorded actions on bar items into value-setting actions. ProcessRule handles only bar
 * edit item links: a drag over an active track bar or diagram editor becomes that editor's value.
 * A click on a button item is only tagged. ProcessDelayedClick later checks the action that
 * follows it before turning it into a PerformClick.
 */
namespace DevExpress.CodedUIExtension.ActionFilters {
	#region using
	using System;
	using DevExpress.CodedUIExtension.DXTestControls;
	using DevExpress.Utils.CodedUISupport;
	using Microsoft.VisualStudio.TestTools.UITest.Common;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;

    #endregion

    class BarItemActionFilter {
		public static void ProcessRule(IUITestActionStack actionStack) {
			UITestAction lastAction = actionStack.Peek();
			if(lastAction.UIElement is BarEditItemLinkTechnologyElement) {
				BarEditItemFilter(actionStack, lastAction);
			}
		}
		public static void BarBaseButtonItemFilter(IUITestActionStack actionStack, UITestAction lastAction) {
			if(lastAction.UIElement.ControlTypeName == TestControlsHelper.DXControlTypes.BarBaseButtonItem && 
				ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(lastAction)) {
				// A single click is only tagged and left for ProcessDelayedClick to resolve. A
				// double-click is replaced at once by a PerformDblClick value action.
				if((lastAction as MouseAction).ActionType == MouseActionType.MouseClick) {
					lastAction.Tags.Add("DelayedLinkClick", null);
				}
				else {
					actionStack.Pop();
					SetValueAction performDblClickAction = new SetValueAction(lastAction.UIElement, "PerformDblClick");
					performDblClickAction.Comment = "PerformDblClick";
					actionStack.Push(performDblClickAction);
				}
			}
		}
		public static void BarEditItemFilter(IUITestActionStack actionStack, UITestAction lastAction) {
			//check if it is drag action or dragdrop action
			if(lastAction is DragAction || lastAction is DragDropAction) {
				// Asks the tested process which editor is active in the bar. A zero handle means
				// no editor is active, and nothing changes.
				IntPtr editorHandle = IpcConnectionHelper.GetRemoteObject(lastAction.UIElement.WindowHandle).BarsMethods.GetBarActiveEditorHandle(lastAction.UIElement.WindowHandle);
				if(editorHandle != IntPtr.Zero) {
					int controlNumber = Utilities.GetDXControlNumber(editorHandle);
					if(controlNumber == (int)DXControlsSupported.ucTrackBarControl || controlNumber == (int)DXControlsSupported.ucDiagram) { 
						TrackBarItemFilter(actionStack, lastAction, editorHandle);
					}
				}
			}
		}
		public static void TrackBarItemFilter(IUITestActionStack actionStack, UITestAction lastAction, IntPtr trackBarHandle) {
			string value = IpcConnectionHelper.GetRemoteObject(trackBarHandle).GetPropertyFast(trackBarHandle, "EditValue");
			if(value != null) {
				string valueTypeFullName = IpcConnectionHelper.GetRemoteObject(trackBarHandle).GetProperty(trackBarHandle, "EditValue.GetType().FullName");
				if(valueTypeFullName != null) {
					// Both remote reads must return a value before the drag is popped. The type
					// name action is pushed first, so the value action ends up on top.
					actionStack.Pop();
					SetValueAction valueTypeSetValue = new SetValueAction(lastAction.UIElement, valueTypeFullName);
					valueTypeSetValue.Comment = "ValueTypeName";
					SetValueAction setValue = new SetValueAction(lastAction.UIElement, value);
					setValue.Comment = "ValueAsString";
					actionStack.Push(valueTypeSetValue);
					actionStack.Push(setValue);
				}
			}
		}
		public static void ProcessDelayedClick(IUITestActionStack actionStack) {
			UITestAction lastAction = actionStack.Peek();
			// If the newest action is a button-down or drag of any button, both actions stay as
			// recorded. Otherwise the top two are popped. A bar button link underneath is replaced
			// by a PerformClick action. Either way the newest action goes back on top, so the
			// original order holds.
			if(!ActionIdentifier.IsMouseDragOrButtonDown(lastAction)) {
				actionStack.Pop();
				UITestAction previousAction = actionStack.Pop();
				if(previousAction.UIElement is BarBaseButtonItemLinkTechnologyElement) {
					SetValueAction action = new SetValueAction(previousAction.UIElement, "PerformClick");
					action.Comment = "PerformClick";
					actionStack.Push(action);
					actionStack.Push(lastAction);
				}
				else {
					actionStack.Push(previousAction);
					actionStack.Push(lastAction);
				}
			}
		}
	}
}
