/*
 * Collapses actions on a filter control into one SetValueAction that carries the control's current
 * filter string. FilterControlChangeValueFilter replaces the top action, and any SetValueAction
 * for the same element just below it. It also tags the result with ContextMenuOpen when the
 * control's focus is on a property, operation or group. PreviousActionManager sends the action
 * that follows such a tagged SetValueAction to ProcessContextMenuAction, which re-reads the filter
 * string after a menu choice.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Threading;
using System.Text.RegularExpressions;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class FilterControlActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack, FilterControlTechnologyElement targetElement)
        {
            // Left drags on the control are kept as recorded.
            if (actionStack.Peek() is MouseAction && (actionStack.Peek() as MouseAction).ActionType == MouseActionType.LeftDrag)
            {
                return;
            }

            FilterControlChangeValueFilter(actionStack, targetElement);
        }

        public static void FilterControlChangeValueFilter(IUITestActionStack actionStack, FilterControlTechnologyElement targetElement)
        {
            // The top action is removed before the liveness check, so if the control has gone away
            // it is dropped with nothing in its place.
            UITestAction lastAction = actionStack.Pop();

            if (!Utilities.IsElementAlive(targetElement))
            {
                return;
            }

            // Short pause so the control has applied the change before FilterString is read.
            Thread.Sleep(100);

            string filterString = targetElement.FilterString;

            if (actionStack.Count > 0)
            {
                UITestAction prevAction = actionStack.Peek();

                // Replacing an earlier SetValueAction on the same control keeps only the latest
                // filter string; three edits in a row leave one SetValueAction.
                if (ActionIdentifier.AreActionsOnSameElement(lastAction, prevAction) && prevAction is SetValueAction)
                {
                    actionStack.Pop();
                }
            }

            SetValueAction setValueAction = new SetValueAction(targetElement, filterString);
            if (lastAction.UIElement is FilterControlTechnologyElement && lastAction is MouseAction)
            {
                // Reads the focused element type from the application process. Only a mouse action
                // directly on the filter control can set the ContextMenuOpen tag.
                string focusedElementType = IpcConnectionHelper.GetRemoteObject(targetElement.WindowHandle).GetProperty(targetElement.WindowHandle, "FocusInfo.FocusedElementType", new[] { 36, 20 });
                if (focusedElementType == "Property" || focusedElementType == "Operation" || focusedElementType == "Group")
                    setValueAction.Tags.Add(PreviousActionManager.ContextMenuOpen, filterString);
            }
            setValueAction.Comment = "FilterString";
            actionStack.Push(setValueAction);
        }

        public static bool ProcessContextMenuAction(IUITestActionStack actionStack)
        {
            // A target counts as a menu element when its own class name or its top-level window's
            // class name is the one checked here, or when it is a popup bar control or bar item
            // link. The bool goes back through PreviousActionManager.ProcessRule.
            if (actionStack.Peek().UIElement.ClassName == "#32768" ||
                actionStack.Peek().UIElement is CustomPopupBarControlTechnologyElement ||
                actionStack.Peek().UIElement is BarItemLinkTechnologyElement ||
                actionStack.Peek().UIElement.TopLevelElement.ClassName == "#32768")
            {
                // Drags and right clicks inside the menu leave the filter string alone; other
                // mouse actions, such as picking a menu item, trigger a re-read.
                if (actionStack.Peek() is MouseAction &&
                  (actionStack.Peek() as MouseAction).ActionType != MouseActionType.LeftDrag &&
                  (actionStack.Peek() as MouseAction).ActionType != MouseActionType.RightClick)
                {
                    //variable targetElement is the last actual element that is not ContextMenu
                    FilterControlChangeValueFilter(actionStack, actionStack.Peek(1).UIElement as FilterControlTechnologyElement);
                }

                // True for any action on a menu element, whether or not a re-read happened.
                return true;
            }

            return false;
        }

    }
}
