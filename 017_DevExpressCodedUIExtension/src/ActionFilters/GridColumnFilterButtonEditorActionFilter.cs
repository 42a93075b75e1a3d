/*
 * Handles actions inside a grid column's filter popup. ProcessRule leaves button-down and hover
 * actions in place, pops every other action, and for clicks or left-button actions on a live grid
 * pushes a SetValueAction recording the grid's active filter string for one view.
 * CheckIfCustomItemClicked watches for a left button-down on an item whose remote value is "1"
 * followed by a click, and then records opening the custom filter window instead; the static flag
 * carries that state between calls.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.CodedUIExtension.ActionFilters;
using System.Threading;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class GridColumnFilterButtonEditorActionFilter {
        /// <summary>
        /// Set by a qualifying button-down and cleared by any other call to
        /// CheckIfCustomItemClicked, so only the very next action can complete the pair.
        /// </summary>
        static bool customItemMouseDownOccured;

        public static void ProcessRule(IUITestActionStack actionStack, GridControlTechnologyElement gridControl) {
            if (actionStack.Peek() is MouseAction) {
                MouseAction mouseAction = actionStack.Peek() as MouseAction;
                if (mouseAction.ActionType == MouseActionType.ButtonDown || mouseAction.ActionType == MouseActionType.Hover) {
                    return;
                }
                // The test is an OR: any left-button action other than button-down and hover
                // qualifies, as does a click with another button.
                if (mouseAction.ActionType == MouseActionType.Click || mouseAction.MouseButton == MouseButtons.Left) {
                    if (gridControl == null)
                        return;
                    if (!Utilities.IsElementAlive(gridControl))
                        return;
                    actionStack.Pop();
                    System.Threading.Thread.Sleep(100);
                    PushFilterStringAction(actionStack, gridControl);
                    return;
                }
                else
                    actionStack.Pop();
                return;
            }
            actionStack.Pop();

        }
        public static void PushFilterStringAction(IUITestActionStack actionStack, GridControlTechnologyElement gridControl) {
            System.Threading.Thread.Sleep(100);
            string viewName;
            // The view name comes from the filter button last recorded by the grid element filter,
            // falling back to the grid's focused view when none is recorded.
            if (GridControlElementActionFilter.LastColumnFilterButtonAction != null) {
                GridControlElementTechnologyElement filterBtn = GridControlElementActionFilter.LastColumnFilterButtonAction.UIElement as GridControlElementTechnologyElement;
                viewName = filterBtn.ViewName;
            }
            else
                viewName = IpcConnectionHelper.GetRemoteObject(gridControl.WindowHandle).GetProperty(gridControl.WindowHandle, "FocusedView.Name");
            string filterString = IpcConnectionHelper.GetRemoteObject(gridControl.WindowHandle).GridMethods.GetActiveFilterString(gridControl.WindowHandle, viewName);
            // The recorded value is tagged text of the form [View]<name>[FilterString]<filter>.
            SetValueAction setValueAction = new SetValueAction(gridControl, "[View]" + viewName + "[FilterString]" + filterString);
            setValueAction.Comment = "FilterString";
            actionStack.Push(setValueAction);
        }

        public static bool CheckIfCustomItemClicked(IUITestActionStack actionStack, DXTechnologyElement filterComboBox, DXTechnologyElement item) {
            UITestAction action = actionStack.Peek();
            // The item's value is read remotely by its child index and compared with the string
            // "1".
            if (ActionIdentifier.IsMouseLeftButtonDown(action) && IpcConnectionHelper.GetRemoteObject(filterComboBox.WindowHandle).GetProperty(filterComboBox.WindowHandle, "Properties.Items[" + item.ChildIndex + "].Value.Value") == "1") {
                customItemMouseDownOccured = true;
                return false;
            }
            else if (ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(action) && customItemMouseDownOccured && GridControlElementActionFilter.LastColumnFilterButtonAction != null) {
                GridControlElementTechnologyElement filterBtn = GridControlElementActionFilter.LastColumnFilterButtonAction.UIElement as GridControlElementTechnologyElement;
                SetValueAction setValueAction = new SetValueAction(filterBtn.Parent, "OpenCustomFilterWindow");
                setValueAction.Comment = "OpenCustomFilterWindow";
                actionStack.Pop();
                actionStack.Push(setValueAction);
                customItemMouseDownOccured = false;
                return true;
            }
            customItemMouseDownOccured = false;
            return false;
        }
    }
}
