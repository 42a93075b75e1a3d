/*
 * Rewrites clicks on ribbon button items. A double click is replaced at once by a
 * "PerformDblClick" value action. A single click is only tagged "DelayedLinkClick". The tagged
 * click is settled later by ProcessDelayedClick, which looks at the action that follows it. If
 * that action is not a drag or a button-down, a click on a ribbon button becomes "PerformClick".
 * Otherwise both actions go back in their original order.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    using Microsoft.VisualStudio.TestTools.UITest.Extension;
    using Microsoft.VisualStudio.TestTools.UITest.Common;

    class RibbonItemActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
        }

        public static void RibbonBaseButtonItemFilter(IUITestActionStack actionStack, UITestAction lastAction)
        {
            if (ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(lastAction))
            {
                // A single click is not rewritten yet, because the next action decides whether it
                // stays a mouse click.
                if ((lastAction as MouseAction).ActionType == MouseActionType.Click)
                {
                    lastAction.Tags.Add("DelayedLinkClick", null);
                }
                else
                {
                    actionStack.Pop();
                    SetValueAction setValueAction = new SetValueAction(lastAction.UIElement, "PerformDblClick");
                    setValueAction.Comment = "PerformDblClick";
                    actionStack.Push(setValueAction);
                }
            }
        }

        public static void ProcessDelayedClick(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            // A following drag or button-down leaves both actions untouched.
            if (!ActionIdentifier.IsMouseDragOrButtonDown(lastAction))
            {
                actionStack.Pop();
                // The action under the top one is the earlier tagged click.
                UITestAction previousAction = actionStack.Pop();
                if (previousAction.UIElement is RibbonBaseButtonItemTechnologyElement)
                {
                    SetValueAction setValueAction = new SetValueAction(previousAction.UIElement, "PerformClick");
                    setValueAction.Comment = "PerformClick";
                    actionStack.Push(setValueAction);
                    // The later action goes back on top, so it still plays after the click.
                    actionStack.Push(lastAction);
                }
                else
                {
                    // Pushing the previous action first restores the stack to its original order.
                    actionStack.Push(previousAction);
                    actionStack.Push(lastAction);
                }
            }
        }
    }
}
