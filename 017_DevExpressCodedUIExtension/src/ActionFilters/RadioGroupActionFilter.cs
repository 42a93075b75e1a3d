/*
 * Marks a SetValueAction at the top of the action stack with the SelectedIndex comment; any other
 * action is left as it is.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.CodedUIExtension.ActionFilters;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class RadioGroupActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            if (action is SetValueAction) {
                action.Comment = "SelectedIndex";
            }
        }
    }
}
