/*
 * Filters recorded actions on a color editor so the recording keeps one value-setting action per
 * change instead of raw input. Left mouse actions are dropped. Wheel rotations and key presses go
 * to ColorEditChangeValueFilter, which reads the editor's value and compares it with the last
 * value stored in the shared DXActionFilter.editorsValues map, or with the editor's old value if
 * no entry is stored. If the value changed, the raw action and a directly preceding SetValueAction
 * on the same element are replaced by one SetValueAction tagged ValueAsString.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.CodedUIExtension.ActionFilters;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class ColorEditActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            if (actionStack.Peek() is MouseAction && (actionStack.Peek() as MouseAction).MouseButton == MouseButtons.Left) {
                actionStack.Pop();
            }
            else if (actionStack.Peek() is MouseAction && (actionStack.Peek() as MouseAction).ActionType == MouseActionType.WheelRotate ||
                     actionStack.Peek() is SendKeysAction) {
                ColorEditChangeValueFilter(actionStack);
            }
        }
        public static void ColorEditChangeValueFilter(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            ColorEditTechnologyElement colorEdit = action.UIElement as ColorEditTechnologyElement;
            if (!Utilities.IsElementAlive(colorEdit)) {
                // When the editor is not alive, the action is passed to the bar active-editor
                // handling together with the full type name of Color.
                ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, colorEdit, typeof(Color).FullName);
                return;
            }
            bool isPopupOpen = colorEdit.IsPopupOpen;
            System.Threading.Thread.Sleep(20);
            string valueFromText = colorEdit.EditValue;
            // A stored entry holds the value recorded last time; an unchanged value records
            // nothing, and with the popup open the raw action is dropped as well.
            if (DXActionFilter.editorsValues.ContainsKey(colorEdit)) {
                string currentTextValue;
                if (!DXActionFilter.editorsValues.TryGetValue(colorEdit, out currentTextValue))
                    return;
                if (currentTextValue == valueFromText) {
                    if (isPopupOpen)
                        actionStack.Pop();
                    return;
                }
                else
                    DXActionFilter.editorsValues.Remove(colorEdit);
            }
            else {
                if (colorEdit.OldEditValue == colorEdit.EditValue) {
                    if (isPopupOpen)
                        actionStack.Pop();
                    return;
                }
            }
            // The entry was either removed above or never existed, so Add does not meet a
            // duplicate key here.
            DXActionFilter.editorsValues.Add(colorEdit, valueFromText);
            SetValueAction setValueAction = new SetValueAction(colorEdit, valueFromText);
            actionStack.Pop();
            if (actionStack.Count > 0) {
                UITestAction previousAction = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(setValueAction, previousAction)) {
                    if (previousAction is SetValueAction)
                        actionStack.Pop();
                }
            }
            setValueAction.Comment = "ValueAsString";
            actionStack.Push(setValueAction);
        }
    }
}
