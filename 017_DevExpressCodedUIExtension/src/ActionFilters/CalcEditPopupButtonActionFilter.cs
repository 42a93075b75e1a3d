/*
 * Turns recorded clicks inside a calculator editor's popup into a SetValueAction that holds the
 * editor's text, so the value is set directly rather than each button being replayed. ProcessRule
 * sends left clicks and double clicks to CalcEditPopupButtonFilter, leaves mouse-down actions on
 * the stack and pops anything else. A plain left click on any button other than the close button
 * is only tagged with the pending value under "DelayedClickNewValue". ProcessDelayedClick later
 * pops that tagged click together with the newer click above it and rebuilds the SetValueAction
 * under the newer click. Both paths replace the editor's entry in DXActionFilter.editorsValues.
 */
using DevExpress.CodedUIExtension.ActionFilters;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class CalcEditPopupButtonActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            if(ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(actionStack.Peek())) {
                CalcEditPopupButtonFilter(actionStack);
            }
            else if(actionStack.Peek() is MouseAction && (actionStack.Peek() as MouseAction).ActionType == MouseActionType.MouseDown) {
                // A mouse-down stays on the stack so the click that completes it can be filtered
                // on a later pass.
                return;
            }
            else {
                actionStack.Pop();
            }
        }
        public static void CalcEditPopupButtonFilter(IUITestActionStack actionStack) {
            var topAction = actionStack.Peek();
            PopupBaseFormTechnologyElement popup = ElementIdentifier.GetPopupAncestor(topAction.UIElement);
            CalcEditTechnologyElement edit = popup.OwnerEdit as CalcEditTechnologyElement;
            // When the owning editor is no longer alive, nothing is recorded and the click stays
            // on the stack.
            if(!Utilities.IsElementAlive(edit))
                return;
            string newValue;
            // A plain left click on a calculator button stays on the stack, tagged with the
            // current text, and ProcessDelayedClick records it later.
            if(topAction.UIElement.ClassName != "CloseButton" && topAction is MouseAction && (topAction as MouseAction).ActionType == MouseActionType.LeftClick) {
                newValue = TextEditActionFilter.GetValueWithSelection(edit.WindowHandle, edit.ValueFromText);
                topAction.Tags.Add("DelayedClickNewValue", newValue);

                return;
            }
            // Double clicks and close-button clicks are replaced by a value. A SetValueAction for
            // the same editor directly beneath is dropped as well, so only the newest value is
            // kept.
            actionStack.Pop();
            if(actionStack.Count > 0) {
                UITestAction lastAction = actionStack.Peek();
                if(lastAction.UIElement != null &&
                    lastAction.UIElement.Name == edit.Name && lastAction is SetValueAction)
                    actionStack.Pop();
            }
            System.Threading.Thread.Sleep(100);
            // The close button records EditValue, while other buttons record ValueFromText.
            if(topAction.UIElement.ClassName == "CloseButton") {
                newValue = TextEditActionFilter.GetValueWithSelection(edit.WindowHandle, edit.EditValue);
            }
            else {
                newValue = TextEditActionFilter.GetValueWithSelection(edit.WindowHandle, edit.ValueFromText);
            }
            var action = new SetValueAction(edit, newValue);
            // Remove followed by Add leaves exactly one stored value for the editor.
            if(DXActionFilter.editorsValues.ContainsKey(edit)) {
                DXActionFilter.editorsValues.Remove(edit);
            }
            DXActionFilter.editorsValues.Add(edit, newValue);
            action.Comment = "ValueAsString";
            actionStack.Push(action);
        }
        public static void ProcessDelayedClick(IUITestActionStack actionStack) {
            // The newer click is expected on top, with the tagged click directly beneath it; both
            // are popped here.
            UITestAction clickAction = actionStack.Pop();
            UITestAction delayedAction = actionStack.Pop();

            PopupBaseFormTechnologyElement popup = ElementIdentifier.GetPopupAncestor(delayedAction.UIElement);
            CalcEditTechnologyElement edit = popup.OwnerEdit as CalcEditTechnologyElement;

            string newValue = delayedAction.Tags["DelayedClickNewValue"] as string;
            // Without a tag string this returns with both popped actions left off the stack.
            if(newValue == null)
                return;
            var action = new SetValueAction(edit, newValue);
            if(actionStack.Count > 0) {
                UITestAction previousAction = actionStack.Peek();
                if(ActionIdentifier.AreActionsOnSameElement(action, previousAction) && previousAction is SetValueAction) {
                    actionStack.Pop();
                }
            }
            if(DXActionFilter.editorsValues.ContainsKey(edit)) {
                DXActionFilter.editorsValues.Remove(edit);
            }
            DXActionFilter.editorsValues.Add(edit, newValue);
            // The value goes under the newer click, so the click remains the top action.
            actionStack.Push(action);
            action.Comment = "ValueAsString";
            actionStack.Push(clickAction);
        }
    }
}
