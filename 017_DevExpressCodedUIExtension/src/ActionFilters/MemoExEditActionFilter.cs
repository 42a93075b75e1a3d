/*
 * Records value changes of a memo editor that has a popup text box. Key presses while the popup is
 * open go to the shared text-edit filter using the popup memo's own value, selection and value
 * type. A click on a button right after an action on a memo editor with the same name replaces the
 * click with a SetValueAction holding the editor's value, extended with the selection when the
 * button text is OK, and replaces earlier value and type-name actions for that editor.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.CodedUIExtension.ActionFilters;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class MemoExEditActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack, MemoExEditTechnologyElement targetElement) {
            UITestAction action = actionStack.Peek();
            if (action is SendKeysAction) {
                if (!Utilities.IsElementAlive(targetElement))
                    return;
                if (targetElement.IsPopupOpen) {
                    // The popup memo's window handle comes back as a decimal string; null leaves
                    // the key press as recorded.
                    string memoHandleAsString = IpcConnectionHelper.GetRemoteObject(targetElement.WindowHandle).GetProperty(targetElement.WindowHandle, "_popupForm.Memo.Handle", new int[] { 36, 36, 20 });
                    if (memoHandleAsString == null)
                        return;
                    IntPtr popupMemoHandle = new IntPtr(Int32.Parse(memoHandleAsString));
                    string editValue = IpcConnectionHelper.GetRemoteObject(popupMemoHandle).GetPropertyFast(popupMemoHandle, "EditValue");
                    string valueWithSelection = TextEditActionFilter.GetValueWithSelection(popupMemoHandle, editValue);
                    string type = IpcConnectionHelper.GetRemoteObject(popupMemoHandle).GetProperty(popupMemoHandle, "EditValue.GetType().FullName");
                    // A System.String value type is passed on as null; any other type goes by its
                    // full name.
                    if (type == typeof(System.String).FullName)
                        type = null;
                    TextEditActionFilter.TextEditChangeValueFilter(actionStack, action, targetElement, editValue, valueWithSelection, type, false);
                }
            }
            else if (action is MouseAction && (action as MouseAction).ActionType == MouseActionType.Click &&
                      action.UIElement is SimpleButtonTechnologyElement && actionStack.Count > 1 && 
                     actionStack.Peek(1).UIElement is MemoExEditTechnologyElement && actionStack.Peek(1).UIElement.Name == targetElement.Name) {
                // Reaching here needs a click on a simple button and an action just below it
                // (Peek(1)) on a memo editor whose Name equals targetElement's.
                string selectionStr = string.Empty;
                IntPtr popupMemoHandle = IntPtr.Zero;
                TextEditTechnologyElement popupedTextEditElement = null;
                // When the handle is readable, a TextEditTechnologyElement is built for the popup
                // memo so its stored value in editorsValues can be updated below.
                string memoHandleAsString = IpcConnectionHelper.GetRemoteObject(targetElement.WindowHandle).GetProperty(targetElement.WindowHandle, "_popupForm.Memo.Handle", new int[] { 36, 36, 20 });
                if (memoHandleAsString != null) {
                    popupMemoHandle = new IntPtr(Int32.Parse(memoHandleAsString));
                    popupedTextEditElement = new TextEditTechnologyElement(popupMemoHandle);
                }
                string okTagValue = IpcConnectionHelper.GetRemoteObject(action.UIElement.WindowHandle).GetPropertyFast(action.UIElement.WindowHandle, "Text");
                // Only a button whose text is OK adds the selection; e.g. value "abc" with
                // selection string "S" becomes "abc S".
                if (okTagValue == "OK") {
                    if (popupMemoHandle != IntPtr.Zero) {
                        selectionStr = TextEditActionFilter.GetSelectionString(popupMemoHandle);
                    }
                }
                System.Threading.Thread.Sleep(100);
                string value = targetElement.EditValue;
                if (selectionStr != string.Empty)
                    value = value + " " + selectionStr;
                string oldType = targetElement.EditValueType;
                // Existing entries for the popup memo and the editor are overwritten with the new
                // value, so later filters comparing against editorsValues start from it.
                if (DXActionFilter.editorsValues.ContainsKey(popupedTextEditElement)) {
                    DXActionFilter.editorsValues[popupedTextEditElement] = value;
                }
                if (DXActionFilter.editorsValues.ContainsKey(targetElement)) {
                    DXActionFilter.editorsValues[targetElement] = value;
                }
                SetValueAction newEditValueAction = new SetValueAction(targetElement, value);
                newEditValueAction.Comment = "ValueAsString";
                // After popping the click, an earlier ValueAsString action on the same element is
                // removed, and only then a ValueTypeName action directly below it on the same
                // element as well.
                actionStack.Pop();
                if (actionStack.Count > 0) {
                    UITestAction parentAction = actionStack.Peek();
                    if (ActionIdentifier.AreActionsOnSameElement(newEditValueAction, parentAction)) {
                        if (parentAction is SetValueAction && parentAction.Comment == "ValueAsString") {
                            actionStack.Pop();
                            if (actionStack.Count > 0) {
                                parentAction = actionStack.Peek();
                                if (ActionIdentifier.AreActionsOnSameElement(newEditValueAction, parentAction)) {
                                    if (parentAction is SetValueAction && parentAction.Comment == "ValueTypeName") {
                                        actionStack.Pop();
                                    }
                                }
                            }
                        }
                    }
                }
                // The type action is pushed first so it lies beneath the value action, the same
                // pair order removed above; null and string types get no type action.
                if (oldType != null && oldType != typeof(System.String).FullName) {
                    SetValueAction typeAction = new SetValueAction(targetElement, oldType);
                    typeAction.Comment = "ValueTypeName";
                    actionStack.Push(typeAction);
                }
                actionStack.Push(newEditValueAction);
            }
        }
    }
}
