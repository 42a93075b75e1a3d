/*
 * Routes a recorded action on a checked list box item to
 * CheckedListBoxControlActionFilter.CheckedListBoxChangeValueFilter, with the item's parent list
 * as the source. When the list sits in a panel inside a popup form owned by a checked combo box,
 * the combo is the target; otherwise the list is both target and source. Mouse-down actions stay
 * on the stack.
 */
using DevExpress.CodedUIExtension.ActionFilters;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class CheckedListBoxControlItemActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            var topAction = actionStack.Peek();
            DXTechnologyElement element = topAction.UIElement as DXTechnologyElement;
            if(topAction is MouseAction && (topAction as MouseAction).ActionType == MouseActionType.MouseDown)
                return;
            if(element.DXParent.DXParent is PanelControlTechnologyElement && element.DXParent.DXParent.DXParent is PopupBaseFormTechnologyElement && element.DXParent.DXParent.DXParent.DXParent is CheckedComboBoxEditTechnologyElement) {
                CheckedListBoxControlActionFilter.CheckedListBoxChangeValueFilter(actionStack, element.DXParent.DXParent.DXParent.DXParent, element.DXParent);
            }
            else {
                CheckedListBoxControlActionFilter.CheckedListBoxChangeValueFilter(actionStack, element.DXParent, element.DXParent);
            }
        }
    }
}
