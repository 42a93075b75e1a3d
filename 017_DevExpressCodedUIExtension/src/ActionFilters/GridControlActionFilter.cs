/*
 * When a grid control hosted in a lookup editor's popup receives an action, passes the action and
 * that editor to the lookup-edit popup filter. A grid outside such a popup leaves the action
 * untouched.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class GridControlActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            GridControlTechnologyElement targetElement = actionStack.Peek().UIElement as GridControlTechnologyElement;
            LookUpEditBaseTechnologyElement lookUpEdit = LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(targetElement);
            if (lookUpEdit != null)
                LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, lookUpEdit);
        }
    }
}
