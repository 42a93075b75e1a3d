/*
 * Turns clicks, double clicks, left drags and wheel turns on a radio group item into one
 * SetValueAction holding the parent group's SelectedIndex. It replaces any SetValueAction for the
 * group directly below.
 */
using System.Threading;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class RadioGroupItemActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();

            if (ActionIdentifier.IsMouseLeftDragActionClickOrDoubleClickOrWheelRotate(lastAction))
            {
                // If the item is gone, the mouse action stays recorded unchanged.
                if (!Utilities.IsElementAlive(lastAction.UIElement))
                {
                    return;
                }

                actionStack.Pop();
                // Brief pause so the group has updated SelectedIndex before it is read.
                Thread.Sleep(100);

                int selectedIndex = ((lastAction.UIElement as DXTechnologyElement).DXParent as RadioGroupTechnologyElement).SelectedIndex;

                SetValueAction setValueAction = new SetValueAction((lastAction.UIElement as DXTechnologyElement).DXParent, selectedIndex);
                setValueAction.Comment = "SelectedIndex";                
                if (actionStack.Count > 0)
                {
                    UITestAction prevAction = actionStack.Peek();
                    // The new action targets the group, so an earlier SetValueAction on the same
                    // group is replaced; picking item 1 and then item 3 leaves one SetValueAction
                    // holding index 3.
                    if (ActionIdentifier.AreActionsOnSameElement(setValueAction, prevAction) && prevAction is SetValueAction)
                    {
                        actionStack.Pop();
                    }
                }
                
                actionStack.Push(setValueAction);
            }
        }
    }
}
