/*
 * Replaces a recorded bar drag with one value-setting action that holds the bar's resulting dock
 * layout as a tagged string. ProcessRule picks the source bar control and the window whose layout
 * to read. For a drag-drop that is the target, or the bar control around it; for a plain drag it
 * is the source bar itself. BarDragFilter then reads that layout from the tested process over IPC
 * and swaps out the top action.
 */
namespace DevExpress.CodedUIExtension.ActionFilters {
    using System;
    using DevExpress.CodedUIExtension.DXTestControls;
    using DevExpress.Utils.CodedUISupport;
    using Microsoft.VisualStudio.TestTools.UITest.Common;
    using Microsoft.VisualStudio.TestTools.UITest.Extension;

	class BarDragBorderActionFilter {
		public static void ProcessRule(IUITestActionStack actionStack) {
            UITestAction firstAction = actionStack.Peek();
			if(firstAction is DragDropAction) {
				CustomLinksControlTechnologyElement sourceBarControl = (firstAction.UIElement as DXTechnologyElement).Parent as CustomLinksControlTechnologyElement;
				UITechnologyElement targetElement = (firstAction as DragDropAction).TargetElement;
				// Stays zero when the drop target is none of the accepted kinds. The stack is then
				// left unchanged.
				IntPtr targetControlHandle = IntPtr.Zero;
				if(targetElement is FloatingBarControlFormTechnologyElement || targetElement is CustomLinksControlTechnologyElement)
					targetControlHandle = targetElement.WindowHandle;
				else if(targetElement is DXTechnologyElement && (targetElement as DXTechnologyElement).Parent is CustomLinksControlTechnologyElement)
					targetControlHandle = (targetElement as DXTechnologyElement).Parent.WindowHandle;
				if(sourceBarControl != null && targetControlHandle != IntPtr.Zero) {
					BarDragFilter(sourceBarControl, targetControlHandle, actionStack);
				}
			}
			else if(firstAction is DragAction) {
				CustomLinksControlTechnologyElement sourceBarControl = (firstAction.UIElement as DXTechnologyElement).Parent as CustomLinksControlTechnologyElement;
				if(sourceBarControl != null) {
					BarDragFilter(sourceBarControl, sourceBarControl.WindowHandle, actionStack);
				}				
			}
		}
		public static void BarDragFilter(UITechnologyElement sourceBarControl, IntPtr targetBarControlHandle, IUITestActionStack actionStack) {
			string dockStyle = IpcConnectionHelper.GetRemoteObject(targetBarControlHandle).GetProperty(targetBarControlHandle, "Bar.DockStyle");
			// A null dock style leaves the recorded drag on the stack untouched.
			if(dockStyle != null) {
				// Builds bracketed tags from the target bar's properties. For example, a docked
				// bar in row 0, column 1 with offset 20 gives
				// "[DockStyle]Top[Row]0[Column]1[Offset]20". A floating bar gets a [FloatLocation]
				// tag instead of row, column and offset.
				string value = "[DockStyle]" + dockStyle;
				string isFloatingProperty = IpcConnectionHelper.GetRemoteObject(targetBarControlHandle).GetProperty(targetBarControlHandle, "Bar.IsFloating");
				if(CodedUIUtils.ConvertFromString<bool>(isFloatingProperty)) {
					string floatLocation = IpcConnectionHelper.GetRemoteObject(targetBarControlHandle).GetProperty(targetBarControlHandle, "Bar.FloatLocation");
					value = value + "[FloatLocation]" + floatLocation;
				}
				else {
					string row = IpcConnectionHelper.GetRemoteObject(targetBarControlHandle).GetProperty(targetBarControlHandle, "Bar.DockRow");
					string column = IpcConnectionHelper.GetRemoteObject(targetBarControlHandle).GetProperty(targetBarControlHandle, "Bar.DockCol");
					string offset = IpcConnectionHelper.GetRemoteObject(targetBarControlHandle).GetProperty(targetBarControlHandle, "Bar.Offset");
					value = value + "[Row]" + row + "[Column]" + column + "[Offset]" + offset;
					string standaloneBarDockControlName = IpcConnectionHelper.GetRemoteObject(targetBarControlHandle).GetProperty(targetBarControlHandle, "Bar.StandaloneBarDockControlName");
					if(standaloneBarDockControlName != null && standaloneBarDockControlName != string.Empty) {
						value += "[StandaloneBarDockControlName]" + standaloneBarDockControlName;
					}
				}
				// The drag is popped before the replacement is pushed, so one action remains for
				// the gesture. The new action targets the source bar, even when the values came
				// from the target's handle.
				actionStack.Pop();
				SetValueAction action = new SetValueAction(sourceBarControl, value);
				action.Comment = "DockInfoAsString";
				actionStack.Push(action);
			}
		}
	}
}
