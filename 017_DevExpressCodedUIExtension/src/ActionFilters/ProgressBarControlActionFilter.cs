/*
 * Turns {Add} and {Subtract} key presses on a progress bar into a SetValueAction with the bar's
 * current value, and offers ScrollBarMouseFilter to do the same for a mouse action on a scroll
 * bar. Both replace the raw action and drop a directly preceding SetValueAction on the same
 * element, so repeated adjustments collapse into one recorded value.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.CodedUIExtension.ActionFilters;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class ProgressBarControlActionFilter {
        static string subtractString = "{Subtract}";
        static string addString = "{Add}";

        public static void ProcessRule(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            if (action is SendKeysAction) {
                SendKeysAction sendKeysAction = action as SendKeysAction;
                if (sendKeysAction.ValueAsString.Contains(subtractString) ||
                    sendKeysAction.ValueAsString.Contains(addString)) {
                    if (Utilities.IsElementAlive(sendKeysAction.UIElement)) {
                        sendKeysAction = actionStack.Pop() as SendKeysAction;
                        // Both tokens are stripped from the key text; e.g. "{Add}{Add}x" becomes
                        // "x" and is pushed back above the value action, while "{Add}" alone
                        // becomes empty and is dropped.
                        sendKeysAction.ValueAsString = sendKeysAction.ValueAsString.Replace(subtractString, string.Empty);
                        sendKeysAction.ValueAsString = sendKeysAction.ValueAsString.Replace(addString, string.Empty);
                        SetValueAction secondSetValueAction = new SetValueAction(sendKeysAction.UIElement, (sendKeysAction.UIElement as ProgressBarControlTechnologyElement).ValueAsString);
                        secondSetValueAction.Comment = "ValueAsString";
                        // Only the action directly below is checked, and it must be a
                        // SetValueAction on the same element to be replaced.
                        if (actionStack.Count > 0) {
                            SetValueAction previousSetValueAction = actionStack.Peek() as SetValueAction;
                            if (previousSetValueAction != null && ActionIdentifier.AreActionsOnSameElement(previousSetValueAction, secondSetValueAction)) {
                                actionStack.Pop();
                            }
                        }
                        actionStack.Push(secondSetValueAction);
                        if (sendKeysAction.ValueAsString != string.Empty) {
                            actionStack.Push(sendKeysAction);
                        }
                    }
                }
            }
        }

        public static void ScrollBarMouseFilter(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            // A dead element leaves the action on the stack untouched.
            if (!Utilities.IsElementAlive(action.UIElement))
                return;
            actionStack.Pop();
            if (actionStack.Count > 0) {
                UITestAction previousAction = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(action, previousAction)) {
                    if (previousAction is SetValueAction)
                        actionStack.Pop();
                }
            }
            System.Threading.Thread.Sleep(50);
            // The element is cast to ScrollBarBaseTechnologyElement to read its Value after the
            // pause.
            SetValueAction setValueAction = new SetValueAction(action.UIElement, (action.UIElement as ScrollBarBaseTechnologyElement).Value);
            setValueAction.Comment = "ValueAsString";
            actionStack.Push(setValueAction);
        }
    }
}
