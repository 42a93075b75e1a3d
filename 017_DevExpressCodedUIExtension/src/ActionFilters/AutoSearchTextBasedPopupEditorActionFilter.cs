/*
 * Turns a recorded text-change action on a popup editor into a value step, using the editor's
 * EditValue plus a marker for the length of any auto-search text typed into it. Values are read
 * from the tested process through IpcConnectionHelper. The final rewrite of the action stack is
 * handed to TextEditActionFilter.TextEditChangeValueFilter.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Windows.Forms;
using DevExpress.CodedUIExtension.Remote;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    internal class AutoSearchTextBasedPopupEditorActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack, PopupBaseEditTechnologyElement targetElement)
        {
            UITestAction lastAction = actionStack.Peek();
            if (ActionIdentifier.IsTextEditChangeValueAction(lastAction))
            {
                // A dead editor cannot be queried, so the action is passed to bar active editor
                // handling with string as the value type.
                if (!Utilities.IsElementAlive(lastAction.UIElement))
                {
                    ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, targetElement, typeof(string).FullName);
                    return;
                }
                bool deleteDropDownButtonClickAction = false;
                // Keys sent while the popup is open are popped here, and that fact travels in the
                // flag passed to TextEditChangeValueFilter.
                if (lastAction is SendKeysAction && targetElement.IsPopupOpen)
                {
                    actionStack.Pop();
                    deleteDropDownButtonClickAction = true;
                }

                string editValue = targetElement.EditValue;
                string newEditValue = GetValueWithAutoSearchText(targetElement.WindowHandle, editValue);

                string valueType = null;
                // Only lookup editors get the remote EditValue's runtime type name; for other
                // editors valueType stays null.
                if (lastAction.UIElement is LookUpEditBaseTechnologyElement)
                    valueType = IpcConnectionHelper.GetRemoteObject(targetElement.WindowHandle).GetProperty(targetElement.WindowHandle, "EditValue.GetType().FullName");
                TextEditActionFilter.TextEditChangeValueFilter(actionStack, lastAction, targetElement, editValue, newEditValue, valueType, deleteDropDownButtonClickAction);
            }
        }

        public static string GetValueWithAutoSearchText(IntPtr controlHandle, string newValue)
        {
            string autoSearchTextStr = GetAutoSearchTextString(controlHandle);
            // With EditValue "Bob" and auto-search text "ab", the result is "Bob
            // [AutoSearchText]2"; with no auto-search text the value is returned unchanged.
            return autoSearchTextStr == string.Empty ? newValue : newValue + " " + autoSearchTextStr;
        }

        public static string GetAutoSearchTextString(IntPtr controlHandle)
        {
            string autoSearchText = IpcConnectionHelper.GetRemoteObject(controlHandle).GetPropertyFast(controlHandle, "AutoSearchText");
            int autoSearchTextLength = autoSearchText.Length;
            // Only the length is recorded, not the typed text, so "xyz" gives "[AutoSearchText]3"
            // and an empty string gives an empty result.
            return autoSearchTextLength == 0 ? string.Empty : "[AutoSearchText]" + autoSearchTextLength;
        }
    }
}
