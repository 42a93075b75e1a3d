/*
 * Hands an action on a layout control to the lookup-edit popup filter when the control's DXParent
 * lies inside a lookup editor's popup. Otherwise the recorded action is left as it is.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class LayoutControlActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            DXTechnologyElement targetElement = actionStack.Peek().UIElement as DXTechnologyElement;
            LookUpEditBaseTechnologyElement lookUpEdit = LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(targetElement.DXParent);
            if (lookUpEdit != null)
                LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, lookUpEdit);
        }
    }
}
