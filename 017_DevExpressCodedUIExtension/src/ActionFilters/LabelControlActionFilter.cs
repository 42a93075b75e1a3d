/*
 * Hands an action on a label to the lookup-edit popup filter when the label lies inside a lookup
 * editor's popup. The label itself is tested, not its parent as in the layout control filter.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class LabelControlActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            DXTechnologyElement targetElement = actionStack.Peek().UIElement as DXTechnologyElement;
            LookUpEditBaseTechnologyElement lookUpEdit = LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(targetElement);
            if (lookUpEdit != null)
                LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, lookUpEdit);
        }
    }
}
