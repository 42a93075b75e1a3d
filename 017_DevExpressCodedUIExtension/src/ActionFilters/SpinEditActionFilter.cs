/*
 * Rewrites a text-change action on a spin editor into a value step built from its ValueAsString
 * plus selection info, using the shared text edit filter.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using DevExpress.Utils.CodedUISupport;
using System.Threading;
using DevExpress.CodedUIExtension.Remote;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    internal class SpinEditActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            if (ActionIdentifier.IsTextEditChangeValueAction(lastAction))
            {
                SpinEditTechnologyElement targetElement = lastAction.UIElement as SpinEditTechnologyElement;
                // Unlike the date and popup filters, a dead spin editor is not routed to bar
                // active editor handling; its action is left unchanged.
                if (!Utilities.IsElementAlive(targetElement))
                    return;
                Thread.Sleep(40);  //иногда необходимо, чтобы значения в десктопном и клиентском EditValue успевали обновиться
                string editValue = targetElement.ValueAsString;
                string newEditValue = TextEditActionFilter.GetValueWithSelection(targetElement.WindowHandle, editValue);
                TextEditActionFilter.TextEditChangeValueFilter(actionStack, lastAction, targetElement, editValue, newEditValue, null, false);
            }
        }
    }
}
