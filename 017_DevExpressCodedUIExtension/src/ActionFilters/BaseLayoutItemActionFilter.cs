/*
 * Redirects a recorded action on a layout item to the lookup-edit popup filter when the item's
 * layout control sits inside a lookup editor's popup. Otherwise the action stays as recorded.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class BaseLayoutItemActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            BaseLayoutItemTechnologyElement targetElement = actionStack.Peek().UIElement as BaseLayoutItemTechnologyElement;
            if (targetElement.LayoutControl != null)
            {
                // The layout control's DXParent, not the control itself, is what gets tested for
                // an enclosing lookup popup.
                LookUpEditBaseTechnologyElement lookUpEdit = LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(targetElement.LayoutControl.DXParent);
                if (lookUpEdit != null)
                    LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, lookUpEdit);
            }
        }
    }
}
