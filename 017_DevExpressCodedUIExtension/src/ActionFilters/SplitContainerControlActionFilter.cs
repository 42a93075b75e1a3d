/*
 * Turns a drag on a split container into a SplitterPosition set-value action. The drag is popped,
 * and so is a set-value action directly below it on the same element. If the splitter position
 * reads -1, both are pushed back in their original order; otherwise only the new set-value action
 * is pushed.
 */
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class SplitContainerControlActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            if (actionStack.Peek() is DragAction || actionStack.Peek() is DragDropAction) {
                SplitContainerControlDraggingFilter(actionStack);
            }
        }

        /// <summary>
        /// Operate Drag action for SplitContainerControlTechnologyElement element.
        /// </summary>
        /// <param name="actionStack"></param>
        public static void SplitContainerControlDraggingFilter(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            if (!Utilities.IsElementAlive(action.UIElement))
                return;

            UITestAction setValueAction = null;

            actionStack.Pop();
            if (actionStack.Count > 0 && ActionIdentifier.AreActionsOnSameElement(action, actionStack.Peek())
                                      && actionStack.Peek() is SetValueAction) {
                setValueAction = actionStack.Pop();
            }

            int position = (action.UIElement as SplitContainerControlTechnologyElement).SplitterPosition;
            // -1 is treated as no usable position, so the recording stays as it was.
            if(position == -1) {
                if(setValueAction != null)
                    actionStack.Push(setValueAction);
                actionStack.Push(action);
            } else {
                SetValueAction splitter = new SetValueAction(action.UIElement, position);
                splitter.Comment = "SplitterPosition";
                actionStack.Push(splitter);
            }
        }
    }
}
