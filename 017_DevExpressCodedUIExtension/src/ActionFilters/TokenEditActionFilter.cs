/*
 * Collapses token-edit value changes into one value-setting action carrying the editor's current
 * value. ProcessRule acts only on text-edit value-change actions; after a left click or
 * double-click it waits before reading the value. The filter then replaces the newest action and
 * drops an immediately preceding marked set on the same editor.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class TokenEditActionFilter {
        const int ValueChangedAfterClickDelay = 100;

        public static void ProcessRule(IUITestActionStack actionStack) {
            if(ActionIdentifier.IsTextEditChangeValueAction(actionStack.Peek()) ) {
                if(ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(actionStack.Peek())) {
                    // The 100 ms pause lets the editor's value change land before EditValue is
                    // read.
                    Utilities.WaitForApplication(ValueChangedAfterClickDelay);
                }
                TokenEditChangeValueFilter(actionStack, actionStack.Peek().UIElement as TokenEditTechnologyElement);
            }
        }

        public static void TokenEditChangeValueFilter(IUITestActionStack actionStack, TokenEditTechnologyElement tokenEdit) {
            SetValueAction valueChangeAction = new SetValueAction(tokenEdit, tokenEdit.EditValue);
            // The "ValueAsString" comment marks actions made here so a later pass can recognize
            // and replace them.
            valueChangeAction.Comment = "ValueAsString";
            valueChangeAction.NeedFiltering = false;
            UITestAction lastAction = actionStack.Pop();
            if(actionStack.Count > 0) {
                UITestAction secondToLastAction = actionStack.Peek();
                if(ActionIdentifier.AreActionsOnSameElement(valueChangeAction, secondToLastAction)
                    && secondToLastAction is SetValueAction
                    && secondToLastAction.Comment == "ValueAsString") {
                    // Removes the earlier marked set on the same token edit, so repeated changes
                    // leave only the latest value.
                    actionStack.Pop();
                }
            }
            actionStack.Push(valueChangeAction);
        }
    }
}
