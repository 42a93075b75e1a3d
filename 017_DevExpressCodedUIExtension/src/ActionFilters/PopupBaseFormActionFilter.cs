/*
 * Filters actions on a popup form. A lookup editor's popup goes to the lookup-edit popup filter,
 * and right clicks and left drags stay as recorded. A drag or drag-drop becomes a SetValueAction
 * with the owner editor's new popup size, and any other action is removed.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class PopupBaseFormActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            UITestAction lastAction = actionStack.Peek();

            if ((actionStack.Peek().UIElement as PopupBaseFormTechnologyElement).OwnerEdit is LookUpEditBaseTechnologyElement) {
                LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, (actionStack.Peek().UIElement as PopupBaseFormTechnologyElement).OwnerEdit as LookUpEditBaseTechnologyElement);
                return;
            }

            if (lastAction is MouseAction) {
                if ((lastAction as MouseAction).ActionType == MouseActionType.LeftDrag || (lastAction as MouseAction).ActionType == MouseActionType.RightClick) {
                    return;
                }
            }

            if (lastAction is DragAction || lastAction is DragDropAction) {
                PopupFormResizeFilter(actionStack);
            }
            else {
                // Other actions on the popup form itself, such as plain clicks, are dropped from
                // the recording.
                actionStack.Pop();
            }
        }

        public static void PopupFormResizeFilter(IUITestActionStack actionStack) {
            // The drag is popped first, so if the owner editor has gone away nothing replaces it.
            UITestAction lastAction = actionStack.Pop();
            DXTechnologyElement ownerEdit = (lastAction.UIElement as PopupBaseFormTechnologyElement).OwnerEdit;

            if (!Utilities.IsElementAlive(ownerEdit)) {
                return;
            }

            string popupSizeAsString = IpcConnectionHelper.GetRemoteObject(ownerEdit.WindowHandle).GetProperty(ownerEdit.WindowHandle, "PopupForm.Size", new[] { 36, 20 });

            // A null or empty size string leaves the drag removed with no replacement.
            if (popupSizeAsString != null && popupSizeAsString != String.Empty) {
                SetValueAction popupSizeAsStringChangeAction = new SetValueAction(ownerEdit, popupSizeAsString);
                popupSizeAsStringChangeAction.Comment = "PopupSizeAsString";
                actionStack.Push(popupSizeAsStringChangeAction);
            }
        }
    }
}
