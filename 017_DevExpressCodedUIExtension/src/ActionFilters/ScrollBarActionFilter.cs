/*
 * Decides what happens to a scroll-bar action on top of the stack. The action is discarded when
 * the scroll bar is part of a color edit's tab page, a list box in a popup form, or a grid or
 * other element inside a lookup-edit popup. Otherwise left-button drags, clicks, double clicks and
 * wheel rotations become one set-value action that holds the scroll bar's value, and other actions
 * stay.
 */
using System.Windows.Forms;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class ScrollBarActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            UITestAction actionBeforeLast = actionStack.Peek();
            DXTechnologyElement actionBeforeLastParent = actionBeforeLast.UIElement as DXTechnologyElement;
            if(actionBeforeLastParent.DXParent is BaseListBoxControlTechnologyElement && 
                      (actionBeforeLastParent.DXParent as BaseListBoxControlTechnologyElement).DXParent is XtraTabPageTechnologyElement  && 
                      ((actionBeforeLastParent.DXParent as BaseListBoxControlTechnologyElement).DXParent as XtraTabPageTechnologyElement).OwnerEdit is ColorEditTechnologyElement) {
                actionStack.Pop();
            }
            else if(actionBeforeLastParent.DXParent != null && actionBeforeLastParent.DXParent.DXParent != null &&
                    actionBeforeLastParent.DXParent.DXParent.DXParent is XtraTabPageTechnologyElement && ((actionBeforeLastParent.DXParent.DXParent.DXParent as XtraTabPageTechnologyElement).OwnerEdit is ColorEditTechnologyElement)) {
                actionStack.Pop();
            }
            else if (actionBeforeLastParent.DXParent is BaseListBoxControlTechnologyElement && 
                      (actionBeforeLastParent.DXParent as BaseListBoxControlTechnologyElement).DXParent is PopupBaseFormTechnologyElement) {
                actionStack.Pop();
            }
            else if(actionBeforeLastParent.DXParent is GridControlTechnologyElement && LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(actionBeforeLastParent.DXParent) != null) {
                actionStack.Pop();
            }
            else if (LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(actionBeforeLastParent) != null) {
                actionStack.Pop();
            }
            //WorkItem T197393, Add set value for drag action on scrollbar
            else if (ActionIdentifier.IsMouseLeftDragActionClickOrDoubleClickOrWheelRotate(actionBeforeLast)) {
                ScrollBarMouseFilter(actionStack);
            }
        }
        
        /// <summary>
        /// WorkItem T197393, Add set value for drag action on scrollbar
        /// </summary>
        /// <param name="actionStack"></param>
        public static void ScrollBarMouseFilter(IUITestActionStack actionStack) {
            UITestAction currAction = actionStack.Peek();
            // If the element no longer exists, the mouse action stays on the stack unchanged.
            if (!Utilities.IsElementAlive(currAction.UIElement))
                return;

            // The mouse action is removed for good; the set-value action pushed below takes its
            // place.
            actionStack.Pop();

            //WorkItem T197726, remove redundant Set Value action
            if (actionStack.Count > 0) {
                UITestAction lastAction = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(currAction, lastAction) && lastAction is SetValueAction) {
                    actionStack.Pop();
                }
            }

            // Waits 50 ms before Value is read, so the value can reflect the scroll just
            // performed.
            System.Threading.Thread.Sleep(50);

            object valueString = (currAction.UIElement as ScrollBarBaseTechnologyElement).Value;
            // Because an earlier set-value action on the same element was popped above, repeated
            // scrolling leaves just one value action.
            SetValueAction setValueAction = new SetValueAction(currAction.UIElement, valueString); ;
            setValueAction.Comment = "ValueAsString";
            actionStack.Push(setValueAction);
        }
    }
}
