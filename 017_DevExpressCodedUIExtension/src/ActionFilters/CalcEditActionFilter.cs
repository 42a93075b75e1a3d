/*
 * Turns a recorded text-change action on a calculator editor into the editor's current value.
 * ProcessRule checks the top action on the stack, and only for a text-edit value change does
 * CalcEditFilter read the value and pass it, with its selection-marked form, to the shared
 * text-edit filter that rewrites the stack.
 */
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.CodedUIExtension.ActionFilters;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class CalcEditActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            if (ActionIdentifier.IsTextEditChangeValueAction(actionStack.Peek()))
                CalcEditFilter(actionStack);
        }
        public static void CalcEditFilter(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            CalcEditTechnologyElement calcEdit = action.UIElement as CalcEditTechnologyElement;
            if (!Utilities.IsElementAlive(calcEdit))
                return;
            System.Threading.Thread.Sleep(40);
            string valueFromText;
            // While the popup is open the value is read through ValueFromText, otherwise through
            // EditValue.
            if (calcEdit.IsPopupOpen) {
                valueFromText = calcEdit.ValueFromText;
            }
            else {
                valueFromText = calcEdit.EditValue;
            }
            string textWithSelectionString = TextEditActionFilter.GetValueWithSelection(calcEdit.WindowHandle, valueFromText);
            TextEditActionFilter.TextEditChangeValueFilter(actionStack, action, calcEdit, valueFromText, textWithSelectionString, null, false);
        }
    }
}
