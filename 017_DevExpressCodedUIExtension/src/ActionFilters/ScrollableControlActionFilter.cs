/*
 * Turns scroll-related mouse actions on a scrollable control into a single "ValueAsString"
 * SetValueAction. That step holds the control's vertical and horizontal scroll positions, read
 * from the tested process. Actions on a grid's outlook date filter popup control are dropped
 * instead.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Windows.Forms;
using DevExpress.CodedUIExtension.Remote;
using System.Threading;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    internal class ScrollableControlActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            // The grid check climbs four DXParent levels from the popup control.
            if (lastAction.UIElement.ClassName == "PopupOutlookDateFilterControl" &&
                (lastAction.UIElement as DXTechnologyElement).DXParent.DXParent.DXParent.DXParent is GridControlTechnologyElement)
            {
                //filtering in outlook menu is changed after horizontal scroll, but doesn't send any action (as ribbon popups filtering changing after edit value change)
                actionStack.Pop();
                return;
            }
            if (ActionIdentifier.IsMouseLeftDragActionClickOrDoubleClickOrWheelRotate(lastAction))
                ScrollFilter(actionStack);
        }

        public static void ScrollFilter(IUITestActionStack actionStack)
        {
            if (!Utilities.IsElementAlive(actionStack.Peek().UIElement))
                return;

            // The mouse action is replaced, and an earlier set-value step on the same element just
            // below it is dropped, so repeated scrolls leave one step.
            UITestAction action = actionStack.Pop();
            if (actionStack.Count > 0)
            {
                UITestAction lastAction = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(action, lastAction) && lastAction is SetValueAction)
                    actionStack.Pop();
            }

            Thread.Sleep(100);//чтобы значения в тест-клиенте самоопределились

            string VerticalScroll_Value = IpcConnectionHelper.GetRemoteObject(action.UIElement.WindowHandle).GetProperty(action.UIElement.WindowHandle, "VerticalScroll.Value");
            string HorizontalScroll_Value = IpcConnectionHelper.GetRemoteObject(action.UIElement.WindowHandle).GetProperty(action.UIElement.WindowHandle, "HorizontalScroll.Value");

            // The value has the form "vertical horizontal", for example "120 0" after scrolling
            // down to 120 with no horizontal offset.
            SetValueAction lastValueAction = new SetValueAction(action.UIElement, VerticalScroll_Value + " " + HorizontalScroll_Value);
            lastValueAction.Comment = "ValueAsString";
            actionStack.Push(lastValueAction);
        }
    }
}
