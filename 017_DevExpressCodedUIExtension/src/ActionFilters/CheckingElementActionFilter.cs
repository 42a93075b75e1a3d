/*
 * Decides how a recorded action on a check-edit element is kept. If the check edit sits in a popup
 * date-filter control and a grid is found five DXParent levels up, the action goes to the grid
 * column filter-button filter with that grid. Otherwise a set-value action is tagged with a
 * comment that says its value is recorded as a check state string.
 */
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class CheckingElementActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            CheckEditTechnologyElement checkElement = action.UIElement as CheckEditTechnologyElement;
            if (checkElement.DXParent is XtraScrollableControlTechnologyElement && checkElement.DXParent.ClassName == "PopupOutlookDateFilterControl" &&
                checkElement.DXParent.DXParent.DXParent.DXParent.DXParent is GridControlTechnologyElement) {
                GridColumnFilterButtonEditorActionFilter.ProcessRule(actionStack, checkElement.DXParent.DXParent.DXParent.DXParent.DXParent as GridControlTechnologyElement);
            }
            else if (action is SetValueAction) {
                action.Comment = "CheckStateAsString";
            }
        }
    }
}
