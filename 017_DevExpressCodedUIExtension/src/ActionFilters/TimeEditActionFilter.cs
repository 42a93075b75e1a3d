using System;
using DevExpress.CodedUIExtension.Remote;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    internal class TimeEditActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            TimeEditTechnologyElement element = actionStack.Peek().UIElement as TimeEditTechnologyElement;
            // A time editor inside a date editor's calendar popup edits the time part of that date
            // editor.
            if (element.DXParent is DateEditCalendarBaseTechnologyElement &&
                element.DXParent.DXParent is PopupBaseFormTechnologyElement &&
                element.DXParent.DXParent.DXParent is DateEditTechnologyElement)
                DateEditTimeEditFilter(actionStack, element.DXParent.DXParent.DXParent as DateEditTechnologyElement, element);
            else
                if (ActionIdentifier.IsTextEditChangeValueAction(actionStack.Peek()))
                {
                    //editValue must be derived from text property, otherwise if incorrect value, some type casting exception arise. Client EditValue keep incorrect non-complete value (like 1:6 AM).
                    if (!Utilities.IsElementAlive(element))
                        return;
                    string editValue = element.Text;
                    string convertedEditValue = String.Empty;
                    // Empty text skips conversion, so an incomplete or empty entry raises no error
                    // here.
                    if (editValue != null && editValue != String.Empty)//error mustn't be raised here
                        convertedEditValue = element.ConvertDateTimeStringToTimeString(editValue);
                    string newEditValue = TextEditActionFilter.GetValueWithSelection(element.WindowHandle, convertedEditValue);
                    TextEditActionFilter.TextEditChangeValueFilter(actionStack, actionStack.Peek(), element, editValue, newEditValue, null, false);
                }
        }

        public static void DateEditTimeEditFilter(IUITestActionStack actionStack, DateEditTechnologyElement dateEdit, TimeEditTechnologyElement timeEdit)
        {
            // The key or mouse action is always consumed, even when no set-value step follows.
            UITestAction lastAction = actionStack.Pop();
            if (!Utilities.IsElementAlive(dateEdit))
                return;
            // Only a bare Enter commits the time; other actions are discarded.
            if (lastAction is SendKeysAction && (lastAction as SendKeysAction).Text == "{Enter}")//when hit enter, if it isn't editing mode it enters in it (which moves editor into the mode) and then does nothing
                try
                {
                    DateTime timeEditDateTimeValue = CodedUIUtils.ConvertFromString<DateTime>(timeEdit.Text);
                    TimeSpan timeEditTimeSpanValue = timeEditDateTimeValue.TimeOfDay;
                    DateTime dateEditDateTimeValue = CodedUIUtils.ConvertFromString<DateTime>(dateEdit.DateTimeAsString);
                    // The date comes from the date editor and the time from the time editor.
                    // Milliseconds are dropped.
                    dateEditDateTimeValue = new DateTime(dateEditDateTimeValue.Year, dateEditDateTimeValue.Month, dateEditDateTimeValue.Day,
                        timeEditTimeSpanValue.Hours, timeEditTimeSpanValue.Minutes, timeEditTimeSpanValue.Seconds);
                    string newEditValue = TextEditActionFilter.GetValueWithSelection(dateEdit.WindowHandle, CodedUIUtils.ConvertToString(dateEditDateTimeValue));

                    SetValueAction newValueAction = new SetValueAction(dateEdit, newEditValue);
                    // Merges the result with a set-value step on the same editor at the top of the
                    // stack, but only when the stack holds more than one action.
                    if (actionStack.Count > 1)
                    {
                        UITestAction lastAction2 = actionStack.Peek();
                        if (ActionIdentifier.AreActionsOnSameElement(lastAction2, newValueAction) && lastAction2 is SetValueAction)
                            actionStack.Pop();
                    }

                    // The cached value here includes the selection suffix, unlike the other date
                    // paths.
                    if (DXActionFilter.editorsValues.ContainsKey(dateEdit))
                        DXActionFilter.editorsValues[dateEdit] = newEditValue;
                    else
                        DXActionFilter.editorsValues.Add(dateEdit, newEditValue);

                    actionStack.Push(newValueAction);
                }
                catch
                {//if dateTimeValue is empty string or some other error info (which leads to cast exception in ConvertFromString)
                    // When either string cannot be converted, no set-value step is recorded.
                }
        }
    }
}
