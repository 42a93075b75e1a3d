/*
 * Handles actions recorded on a date editor's calendar. Clicks are replaced by a SetValueAction
 * carrying the owning date editor's value, and other actions that are not presses are dropped. A
 * calendar inside a grid's outlook date filter popup is passed to the grid column filter rule.
 * When the date editor has Properties.VistaEditTime set, a left click only stores its value in the
 * click's Tags under DelayedClickNewValue. ProcessDelayedClick later pops the delayed action and
 * the tagged click and pushes the value step followed by the delayed action. Both paths keep the
 * latest value for each date editor in DXActionFilter.editorsValues.
 */
using System;
using DevExpress.CodedUIExtension.Remote;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Collections.Generic;
using System.Threading;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    internal class DateEditCalendarBaseActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            DateEditCalendarBaseTechnologyElement targetElement = lastAction.UIElement as DateEditCalendarBaseTechnologyElement;
            if (targetElement.DateEdit != null)
            {
                // Mouse drag and button-down actions stay on the stack untouched; a click or
                // double click is rewritten; anything else is removed.
                if (ActionIdentifier.IsMouseDragOrButtonDown(lastAction))
                    return;
                else if (ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(lastAction))
                    DateEditCalendarMouseFilter(actionStack);
                else
                    actionStack.Pop();
                return;
            }
            // Without an owning date editor, only a calendar in a grid's outlook date filter popup
            // is handled; the grid sits five DXParent levels above the calendar.
            if (targetElement.DXParent is XtraScrollableControlTechnologyElement && targetElement.DXParent.ClassName == "PopupOutlookDateFilterControl" &&
                targetElement.DXParent.DXParent.DXParent.DXParent.DXParent is GridControlTechnologyElement)
            {
                GridColumnFilterButtonEditorActionFilter.ProcessRule(actionStack, targetElement.DXParent.DXParent.DXParent.DXParent.DXParent as GridControlTechnologyElement);
            }
        }

        public static void DateEditCalendarMouseFilter(IUITestActionStack actionStack)
        {
            MouseAction mouseAction = actionStack.Peek() as MouseAction;
            DateEditTechnologyElement dateEdit = (mouseAction.UIElement as DateEditCalendarBaseTechnologyElement).DateEdit;
            if (!Utilities.IsElementAlive(dateEdit))
            {
                ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, dateEdit, typeof(DateTime).FullName);
                return;
            }
            // The remote property comes back as a string, so it is compared with true.ToString(),
            // which is "True".
            if (IpcConnectionHelper.GetRemoteObject(dateEdit.WindowHandle).GetProperty(dateEdit.WindowHandle, "Properties.VistaEditTime") == true.ToString())
            {
                if (mouseAction.ActionType == MouseActionType.LeftClick)
                {
                    Thread.Sleep(300); //time to end calendar show animation
                    //Tags["DelayedClickNewValue"] is set to dateEdit.DateTimeAsString after calendar is shown, but it is incorrect value for date filter editor popup (item not checked - checked date is protected from modification by timer)
                    //so we set it after some time (only one case is possible: click on date item in calendar)
                    string dateTimeAsString = TextEditActionFilter.GetValueWithSelection(dateEdit.WindowHandle, dateEdit.DateTimeAsString);
                    // The click stays on the stack, and ProcessDelayedClick later reads this tag
                    // from it.
                    mouseAction.Tags.Add("DelayedClickNewValue", dateTimeAsString);
                    return;
                }
                else
                    Thread.Sleep(300);
            }
            string newEditValue = TextEditActionFilter.GetValueWithSelection(dateEdit.WindowHandle, dateEdit.DateTimeAsString);

            SetValueAction newValueAction = new SetValueAction(dateEdit, newEditValue);
            // The click is replaced, and an earlier SetValueAction on the same date editor
            // directly below it is dropped so only one value step remains.
            actionStack.Pop();
            if (actionStack.Count > 0)
            {
                UITestAction lastAction = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(lastAction, newValueAction) && lastAction is SetValueAction)
                    actionStack.Pop();
            }

            // Removing the key first keeps the following Add from meeting an existing key.
            if (DXActionFilter.editorsValues.ContainsKey(dateEdit))
                DXActionFilter.editorsValues.Remove(dateEdit);
            DXActionFilter.editorsValues.Add(dateEdit, dateEdit.DateTimeAsString);

            // The "ValueAsString" mark labels value steps; the lookup filter checks for it when it
            // collapses earlier steps.
            newValueAction.Comment = "ValueAsString";
            actionStack.Push(newValueAction);
        }

        public static void ProcessDelayedClick(IUITestActionStack actionStack)
        {
            // Expects the delayed action on top and the tagged calendar click directly beneath it;
            // both are popped.
            UITestAction delayedClickAction = actionStack.Pop();
            UITestAction controlClickAction = actionStack.Pop();//controlClickAction is mouse action (e.g. click) performed in DateEditCalendarBase.DoDelayedAction method
            DateEditTechnologyElement dateEdit = (controlClickAction.UIElement as DateEditCalendarBaseTechnologyElement).DateEdit;
            string dateTimeAsString = (string)controlClickAction.Tags["DelayedClickNewValue"];

            SetValueAction newValueAction = new SetValueAction(dateEdit, dateTimeAsString);
            if (actionStack.Count > 0)
            {
                UITestAction lastAction = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(newValueAction, lastAction) && lastAction is SetValueAction)
                    actionStack.Pop();
            }

            if (DXActionFilter.editorsValues.ContainsKey(dateEdit))
                DXActionFilter.editorsValues.Remove(dateEdit);
            DXActionFilter.editorsValues.Add(dateEdit, dateTimeAsString);

            newValueAction.Comment = "ValueAsString";
            actionStack.Push(newValueAction);
            // The delayed action goes back above the new value step, so the stack ends with the
            // value step followed by the delayed action.
            actionStack.Push(delayedClickAction);
        }
    }
}
