/*
 * Pops a plain left-button click from the top of the stack for a checked combo box editor and
 * leaves every other action in place; checked values come from the checked list filters.
 */
using DevExpress.CodedUIExtension.ActionFilters;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class CheckedComboBoxEditActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            if(actionStack.Peek() is MouseAction && (actionStack.Peek() as MouseAction).ActionType == MouseActionType.LeftClick && (actionStack.Peek() as MouseAction).MouseButton == MouseButtons.Left) {
                actionStack.Pop();
            }
        }
    }
}
