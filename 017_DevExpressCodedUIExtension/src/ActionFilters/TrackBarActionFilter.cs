/*
 * Replaces a track-bar action with one set-value action that holds the control's value after the
 * action. This applies to left-button drags, left clicks and double clicks, and wheel rotations.
 * TrackBarSetValue pops the action, removes a set-value action below it on the same element so
 * only one remains, waits 50 ms, then reads the value.
 */
using System.Windows.Forms;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class TrackBarActionFilter {
        //WorkItem T197393, add set value for trackbar control after dragging
        public static void ProcessRule(IUITestActionStack actionStack) {
            UITestAction currentAction = actionStack.Peek();
            if (currentAction is DragDropAction && (currentAction as DragDropAction).MouseButton == MouseButtons.Left) {
                TrackBarSetValue(actionStack, currentAction.UIElement as TrackBarControlTechnologyElement);
            }
            else if (currentAction is DragAction && (currentAction as DragAction).MouseButton == MouseButtons.Left) {
                TrackBarSetValue(actionStack, currentAction.UIElement as TrackBarControlTechnologyElement);
            }
            else if (currentAction is MouseAction && (currentAction as MouseAction).MouseButton == MouseButtons.Left && ((currentAction as MouseAction).ActionType == MouseActionType.Click || (currentAction as MouseAction).ActionType == MouseActionType.DoubleClick)) {
                TrackBarSetValue(actionStack, currentAction.UIElement as TrackBarControlTechnologyElement);
            }
            else if(currentAction is MouseAction && (currentAction as MouseAction).ActionType == MouseActionType.WheelRotate) {
                TrackBarSetValue(actionStack, currentAction.UIElement as TrackBarControlTechnologyElement);
            }
        }

        //WorkItem T197393, add set value for trackbar control after dragging
        public static void TrackBarSetValue(IUITestActionStack actionStack, TrackBarControlTechnologyElement targetElement) {
            // If the element no longer exists, the action stays on the stack unchanged.
            if (!Utilities.IsElementAlive(targetElement))
                return;
            UITestAction dragAction = actionStack.Pop();

            //WorkItem T197726, remove redundant Set Value action
            if (actionStack.Count > 0) {
                UITestAction lastAction = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(dragAction, lastAction) && lastAction is SetValueAction) {
                    actionStack.Pop();
                }
            }

            System.Threading.Thread.Sleep(50);

            //Fix RangeTrackBarControl get value issue
            object valueString;
            SetValueAction setValueAction;
            if (dragAction.UIElement is RangeTrackBarControlTechnologyElement) {
                // A range track bar stores its minimum and maximum joined by a space; for example,
                // 10 and 40 give "10 40".
                valueString = (dragAction.UIElement as RangeTrackBarControlTechnologyElement).ValueMinimum + " " + (dragAction.UIElement as RangeTrackBarControlTechnologyElement).ValueMaximum;
                setValueAction = new SetValueAction(dragAction.UIElement, valueString);
                setValueAction.Comment = "ValueAsString";
            }
            else {
                // Other track bars pass their Value object on as read.
                valueString = (dragAction.UIElement as TrackBarControlTechnologyElement).Value;
                setValueAction = new SetValueAction(dragAction.UIElement, valueString);
                setValueAction.Comment = "ValueAsString";
            }

            // The original mouse action is not pushed back, so this set-value action replaces it
            // in the recording.
            actionStack.Push(setValueAction);
        }
    }
}
