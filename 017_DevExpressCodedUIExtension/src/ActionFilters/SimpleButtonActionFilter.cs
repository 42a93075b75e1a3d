/*
 * Rewrites the recorded action stack after an action on a button, adjusting it according to the
 * window that hosts the button. ProcessRule peeks the newest action and reads its element's
 * parent. A message-box parent first strips earlier actions on that box. A popup parent hands off
 * to the filter for the popup's owner editor. Otherwise keyboard and left-click actions are
 * normalized into a single click at a fixed point.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class SimpleButtonActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            // The cast result is used without a null check, so the top action's element is
            // expected to be a DXTechnologyElement.
            var currentAction = actionStack.Peek().UIElement as DXTechnologyElement;
            // This check does not end processing: after the message-box cleanup the popup and
            // fallback branches below still run.
            if(currentAction.DXParent is XtraMessageBoxFormTechnologyElement) {
                RemovePreviousMessageBoxActions(actionStack, currentAction.DXParent.WindowHandle);
            }
            if(currentAction.DXParent is PopupBaseFormTechnologyElement) {
                var popup = currentAction.DXParent as PopupBaseFormTechnologyElement;
                if(popup.OwnerEdit is CalcEditTechnologyElement) {
                    CalcEditPopupButtonActionFilter.ProcessRule(actionStack);
                } else if(popup.OwnerEdit is CheckedComboBoxEditTechnologyElement) {
                    CheckedListBoxControlActionFilter.CheckedListBoxChangeValueFilter(actionStack, currentAction.DXParent.DXParent, currentAction.DXParent.DXParent);
                }
                else if(popup.OwnerEdit is LookUpEditBaseTechnologyElement) {
                    LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, (currentAction.DXParent as PopupBaseFormTechnologyElement).OwnerEdit as LookUpEditBaseTechnologyElement);
                } else if(popup.OwnerEdit is MemoExEditTechnologyElement) {
                    MemoExEditActionFilter.ProcessRule(actionStack, popup.OwnerEdit as MemoExEditTechnologyElement);
                }else if(popup.OwnerEdit.Parent is GridControlTechnologyElement && popup.ClassName == "PopupContainerForm" && popup.OwnerEdit.ClassName == "PopupContainerEdit")
                {
                    // The grid's active-editor handle is read from the grid's process over IPC as
                    // a string; if this popup's owner is not that editor, the recorded action is
                    // discarded.
                    if (popup.OwnerEdit.WindowHandle.ToString() != IpcConnectionHelper.GetRemoteObject(popup.OwnerEdit.Parent.WindowHandle).GetProperty(popup.OwnerEdit.Parent.WindowHandle, "MainView.ActiveEditor.Handle"))
                    {
                        actionStack.Pop();
                    }
                }

            } else {
                // The lookup search runs twice, once to test and once to pass its result.
                if(LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(currentAction.DXParent) != null) {
                    LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(currentAction.DXParent));
                } else if(actionStack.Peek() is SendKeysAction) {
                    SimpleButtonKeyboardActionFilter(actionStack);
                } else if(actionStack.Peek() is MouseAction && ActionIdentifier.IsMouseLeftClick(actionStack.Peek())) {
                    ReplaceClickCoordinatesWithZero(actionStack);
                }
            }
        }

        public static void SimpleButtonKeyboardActionFilter(IUITestActionStack actionStack) {
            SendKeysAction action = actionStack.Peek() as SendKeysAction;
            // Only a trailing "{Space}" triggers the rewrite; other key sequences stay as
            // recorded.
            if(action.Text.EndsWith("{Space}"))
            ReplaceSpaceWithClick(actionStack);
        }

        public static void ReplaceSpaceWithClick(IUITestActionStack actionStack) {
            // The click takes its element from the top action before that action is popped below.
            MouseAction buttonClickAction = new MouseAction(
                actionStack.Peek().UIElement,
                System.Windows.Forms.MouseButtons.Left,
                MouseActionType.Click);
            buttonClickAction.Location = new System.Drawing.Point(1, 1);
            SendKeysAction currentAction = actionStack.Pop() as SendKeysAction;
            // 7 is the length of "{Space}", so longer text carries keys typed before it. For
            // example "ab{Space}" is pushed back as "ab", then the click.
            if(currentAction.Text.Length > 7) {
                SendKeysAction sendKeysAction = new SendKeysAction(currentAction.UIElement);
                sendKeysAction.Text = currentAction.Text.Substring(0, currentAction.Text.Length - "{Space}".Length);
                sendKeysAction.TextValue = new EncryptionInformation(sendKeysAction.Text, false);
                actionStack.Push(sendKeysAction);
            }
            // The click is pushed last so it sits on top, replaying after any leftover keys.
            actionStack.Push(buttonClickAction);
        }

        /// <summary>
        /// Rebuilds the top mouse action with the same element, button and action type but a fixed
        /// location of (1, 1), then swaps it in for the original.
        /// </summary>
        public static void ReplaceClickCoordinatesWithZero(IUITestActionStack actionStack) {
            MouseAction mouseAction = actionStack.Peek() as MouseAction;
            MouseAction buttonClickAction = new MouseAction(
                mouseAction.UIElement,
                mouseAction.MouseButton,
                mouseAction.ActionType);
            buttonClickAction.Location = new System.Drawing.Point(1, 1);
            actionStack.Pop();
            actionStack.Push(buttonClickAction);
        }
        public static void RemovePreviousMessageBoxActions(IUITestActionStack actionStack, IntPtr messageBoxHandle) {
            // Scans the whole stack from the top, removing every action whose element lives in the
            // message-box window.
            for(int i = 0; i < actionStack.Count; i++) {
                if(actionStack.Peek(i).UIElement != null && actionStack.Peek(i).UIElement.WindowHandle == messageBoxHandle) {
                    actionStack.Pop(i);
                    // Steps back after a removal so the entry that shifted into this index is not
                    // skipped.
                    i--;
                }
            }
        }
    }
}
