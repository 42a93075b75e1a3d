/*
 * Turns mouse actions on a scroll bar of a scrollable control into one SetValueAction on the
 * scroll bar's parent holding the scroll position. Actions on a PopupOutlookDateFilterControl
 * whose fourth DX ancestor is a grid control are dropped outright. Otherwise the raw action and a
 * directly preceding SetValueAction on the same element are replaced, and the comment tells
 * vertical from horizontal.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.CodedUIExtension.ActionFilters;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class XtraScrollableControlScrollBarActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            // When the class name matches, the element is taken to be a DXTechnologyElement with
            // at least three DX ancestors above it.
            if(action.UIElement.ClassName == "PopupOutlookDateFilterControl" && ((action.UIElement as DXTechnologyElement).DXParent.DXParent.DXParent.DXParent is GridControlTechnologyElement)) {
                actionStack.Pop();
                return;
            }
            // Mouse actions of other kinds and any non-mouse action stay on the stack unchanged.
            if (ActionIdentifier.IsMouseLeftDragActionClickOrDoubleClickOrWheelRotate(action)) {
                ScrollBarMouseFilter(actionStack);
            }
        }
        public static void ScrollBarMouseFilter(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            XtraScrollableControlScrollBarTechnologyElement scrollBarElement = action.UIElement as XtraScrollableControlScrollBarTechnologyElement;
            System.Threading.Thread.Sleep(50);
            if (!Utilities.IsElementAlive(scrollBarElement))
                return;
            actionStack.Pop();
            if (actionStack.Count > 0) {
                UITestAction previousAction = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(action, previousAction)) {
                    if (previousAction is SetValueAction)
                        actionStack.Pop();
                }
            }
            SetValueAction setValueAction;
            if (scrollBarElement.IsVertical) {
                // Both branches record the same value on the parent; only the comment
                // VScrollBarValue or HScrollBarValue differs.
                setValueAction = new SetValueAction(scrollBarElement.Parent, scrollBarElement.Value);
                setValueAction.Comment = "VScrollBarValue";
            }
            else {
                setValueAction = new SetValueAction(scrollBarElement.Parent, scrollBarElement.Value);
                setValueAction.Comment = "HScrollBarValue";
            }
            actionStack.Push(setValueAction);
        }
    }
}
