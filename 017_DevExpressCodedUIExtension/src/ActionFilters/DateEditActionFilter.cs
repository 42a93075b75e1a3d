/*
 * Rewrites a recorded text-change action on a date editor into a value step. The value is built
 * from the editor's displayed text reduced to a date string, with selection information appended
 * by TextEditActionFilter.GetValueWithSelection.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    internal class DateEditActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            if (ActionIdentifier.IsTextEditChangeValueAction(lastAction))
            {
                DateEditTechnologyElement targetElement = lastAction.UIElement as DateEditTechnologyElement;
                // A dead editor cannot be read, so the action is routed to bar active editor
                // handling with DateTime as the value type.
                if (!Utilities.IsElementAlive(targetElement))
                {
                    ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, targetElement, typeof(DateTime).FullName);
                    return;
                }
                bool deleteDropDownButtonClickAction = false;
                // Keys typed while the popup is open are removed from the stack, and the flag
                // tells the shared filter that this happened.
                if (lastAction is SendKeysAction && targetElement.IsPopupOpen)
                {
                    actionStack.Pop();
                    deleteDropDownButtonClickAction = true;
                }
                Thread.Sleep(40);  //иногда необходимо, чтобы значения в десктопном и клиентском EditValue успевали обновиться
                //editValue must be derived from text, not dateTime variable - because otherwise some formatting could occur
                string editValue = targetElement.Text;
                // The text is reduced to a date-only string before the selection info is appended.
                editValue = targetElement.ConvertDateTimeStringToDateString(editValue);
                string newEditValue = TextEditActionFilter.GetValueWithSelection(targetElement.WindowHandle, editValue);
                TextEditActionFilter.TextEditChangeValueFilter(actionStack, lastAction, targetElement, editValue, newEditValue, null, deleteDropDownButtonClickAction);
            }
        }
    }
}
