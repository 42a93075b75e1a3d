/*
 * Rewrites the recorded action after a click on a button that belongs to an editor. ProcessRule
 * finds the owning editor and asks the application over IPC which button is the editor's action
 * button. Only a click on that button is handled, and the editor's type picks what happens next.
 * The click may go to the popup auto-search filter, be dropped, go to the checked-list filter, or
 * be turned into a text value change. ProcessDelayedClick sends a deferred click to the text-edit
 * or checked-list handler in the same way.
 */
using Microsoft.CSharp;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.CodeDom.Compiler;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    using Microsoft.VisualStudio.TestTools.UITest.Extension;
    using Microsoft.VisualStudio.TestTools.UITest.Common;
    using DevExpress.Utils.CodedUISupport;

    class ButtonEditButtonActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            // A button-down is only the first half of a click, so it is left alone until the full
            // click is recorded.
            if (lastAction is MouseAction && (lastAction as MouseAction).ActionType == MouseActionType.ButtonDown)
                return;

            // The clicked element must be a DXTechnologyElement, and its parent is taken as the
            // editor that owns the button.
            DXTechnologyElement editor = (lastAction.UIElement as DXTechnologyElement).Parent as DXTechnologyElement;
            if (!Utilities.IsElementAlive(editor))
                return;
            int btnIndex;
            // The property comes back from the application's process as a string. If it does not
            // parse as an integer, the recorded actions are left unchanged.
            if (int.TryParse(IpcConnectionHelper.GetRemoteObject(editor.WindowHandle).GetProperty(editor.WindowHandle, "Properties.ActionButtonIndex"), out btnIndex))
            {
                // Only a click on the button that opens or acts on the editor is rewritten. Clicks
                // on any other button are kept as recorded.
                if (btnIndex == lastAction.UIElement.ChildIndex)
                {
                    if ((editor is LookUpEditBaseTechnologyElement) || (editor is FontEditTechnologyElement) || (editor is ImageComboBoxEditTechnologyElement))
                    {
                        AutoSearchTextBasedPopupEditorActionFilter.ProcessRule(actionStack, editor as PopupBaseEditTechnologyElement);
                        return;
                    }

                    if ((editor is CalcEditTechnologyElement) || (editor is ColorEditTechnologyElement) || (editor is DateEditTechnologyElement))
                    {
                        // For these editors the button click is just removed from the recording.
                        actionStack.Pop();
                        return;
                    }

                    if (editor is CheckedComboBoxEditTechnologyElement)
                    {
                        CheckedListBoxControlActionFilter.CheckedListBoxChangeValueFilter(actionStack, editor, editor);
                        return;
                    }

                    if (editor is ComboBoxEditTechnologyElement)
                    {
                        ComboBoxEditTechnologyElement cmbEditor = editor as ComboBoxEditTechnologyElement;
                        string selectedText = TextEditActionFilter.GetValueWithSelection(cmbEditor.WindowHandle, cmbEditor.EditValue);
                        string editValueType = cmbEditor.EditValueType;
                        // String-typed edit values pass a null type, so the value type is only
                        // sent for non-string values.
                        if (editValueType == typeof(string).FullName)
                            editValueType = null;
                        TextEditActionFilter.TextEditChangeValueFilter(actionStack, lastAction, cmbEditor, cmbEditor.EditValue, selectedText, editValueType, false);
                    }
                }
            }
        }

        public static void ProcessDelayedClick(IUITestActionStack actionStack)
        {
            // Peek(1) reads the action below the top one, which is the click recorded before the
            // action that triggered this deferred processing.
            UITestAction lastAction = actionStack.Peek(1);

            DXTechnologyElement editor = (lastAction.UIElement as DXTechnologyElement).Parent as DXTechnologyElement;
            if (editor is LookUpEditBaseTechnologyElement || editor is ComboBoxEditTechnologyElement)
                TextEditActionFilter.ProcessDelayedClick(actionStack, editor);
            else if (editor is CheckedComboBoxEditTechnologyElement)
                CheckedListBoxControlActionFilter.ProcessDelayedClick(actionStack);
        }
    }
}
