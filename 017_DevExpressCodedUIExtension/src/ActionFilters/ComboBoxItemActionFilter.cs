/*
 * Records a choice in a combo box popup as a SetValueAction on the owning editor. The value is
 * either the selected index or the value string, and it may be preceded by a ValueTypeName action
 * carrying the edit value's type. ProcessRule ignores mouse down and up. ComboBoxChangeValueFilter
 * pops the top action, skips values equal to the one stored in DXActionFilter.editorsValues,
 * removes the previous value actions for the same editor and pushes the new ones. For MRU editors
 * an items-changed action can sit on top, so the stack lookups then skip one entry.
 */
using DevExpress.CodedUIExtension.ActionFilters;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class ComboBoxItemActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            if(actionStack.Peek() is MouseAction) {
                if((actionStack.Peek() as MouseAction).ActionType == MouseActionType.MouseDown ||
                    (actionStack.Peek() as MouseAction).ActionType == MouseActionType.MouseUp)
                    return;
            }
            ComboBoxChangeValueFilter(actionStack);
        }
        public static void ComboBoxChangeValueFilter(IUITestActionStack actionStack) {
            var topAction = actionStack.Peek();
            int ignoreActionsOnTop = 0;
            PopupBaseFormTechnologyElement popup = ElementIdentifier.GetPopupAncestor(topAction.UIElement);
            ComboBoxEditTechnologyElement edit = popup.OwnerEdit as ComboBoxEditTechnologyElement;
            // Waits 100 ms before reading the editor, or 200 ms in total for a font editor.
            System.Threading.Thread.Sleep(100);
            if(edit is FontEditTechnologyElement) {
                System.Threading.Thread.Sleep(100);
            }
            // If the editor is gone, the bar editor and filter control handling run with depth 5,
            // and the top action stays.
            if(!Utilities.IsElementAlive(edit)) {
                ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, edit, typeof(string).FullName);
                ElementIdentifier.IfIsFilterControlDescendantProcessAction(actionStack, 5);
                return;
            }
            actionStack.Pop();
            // With ignoreActionsOnTop set to 1, the Peek and Pop calls below address the action
            // under the top one.
            if(edit is MRUEditTechnologyElement && MRUEditActionFilter.IsItemsChangedAction(actionStack, topAction, edit as MRUEditTechnologyElement)) {
                ignoreActionsOnTop = 1;
            }
            string newValue, property;
            newValue = GetValueForRecording(edit, out property);
            if(DXActionFilter.editorsValues.ContainsKey(edit)) {
                string oldValue;
                if(!DXActionFilter.editorsValues.TryGetValue(edit, out oldValue))
                    return;
                // Same value as last recorded: return, with the popped action left off the stack.
                if(oldValue == newValue)
                    return;
                DXActionFilter.editorsValues.Remove(edit);
            }
            // Removes the previous value action for this editor and, when it exists, the
            // ValueTypeName action under it, so only one pair per editor remains.
            if(actionStack.Count > ignoreActionsOnTop) {
                UITestAction lastAction = actionStack.Peek(ignoreActionsOnTop);
                if(lastAction.UIElement != null && lastAction.UIElement.Name == edit.Name && lastAction is SetValueAction) {
                    //ADD_ACTIONS - two actions (SelectedIndex, ValueTypeName) - otherwise (ValueAsString, ValueTypeName)
                    if(lastAction.Comment == "SelectedIndex" || lastAction.Comment == "ValueAsString") {
                        actionStack.Pop(ignoreActionsOnTop);
                        if(actionStack.Count > ignoreActionsOnTop) {
                            lastAction = actionStack.Peek(ignoreActionsOnTop);
                            if(lastAction.UIElement != null && lastAction.UIElement.Name == edit.Name && lastAction is SetValueAction && lastAction.Comment == "ValueTypeName")
                                actionStack.Pop(ignoreActionsOnTop);
                        }
                    }
                }
            }
            // The type action is added only for string-recorded values whose type is not string,
            // and it is pushed before the value. For example, an editor whose EditValueType is
            // System.Int32 gets ValueTypeName "System.Int32" below its ValueAsString action.
            if(!(edit is MRUEditTechnologyElement) && property != "SelectedIndex") {
                string editType = edit.EditValueType;
                if(editType == typeof(string).FullName)
                    editType = null;
                if(editType != null) {
                    var actionType = new SetValueAction(edit, editType);
                    actionType.Comment = "ValueTypeName";
                    actionStack.Push(actionType);
                }
            }
            DXActionFilter.editorsValues.Add(edit, newValue);
            var action = new SetValueAction(edit, newValue);
            action.Comment = property;
            actionStack.Push(action);
        }
        /// <summary>
        /// An empty EditValue with SelectedIndex 0 or more gives the index, converted by
        /// CodedUIUtils.ConvertToString, under "SelectedIndex". Otherwise the text is read under
        /// "ValueAsString": through the auto-search helper for font and image combo editors, and
        /// through the selection helper for others.
        /// </summary>
        public static string GetValueForRecording(ComboBoxEditTechnologyElement comboBox, out string propertyName) {
            string result;
            string text = comboBox.EditValue;
            if(text == null || text == string.Empty) {
                if(comboBox.SelectedIndex >= 0) {
                    result = CodedUIUtils.ConvertToString(comboBox.SelectedIndex);
                    propertyName = "SelectedIndex";
                    return result;
                }
            }
            propertyName = "ValueAsString";
            if(comboBox is FontEditTechnologyElement || comboBox is ImageComboBoxEditTechnologyElement) {
                result = AutoSearchTextBasedPopupEditorActionFilter.GetValueWithAutoSearchText(comboBox.WindowHandle, comboBox.EditValue);
            } else {
                result = TextEditActionFilter.GetValueWithSelection(comboBox.WindowHandle, comboBox.EditValue);
            }
            return result;
        }
    }
}
