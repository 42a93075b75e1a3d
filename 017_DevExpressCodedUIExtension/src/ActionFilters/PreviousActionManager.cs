/*
 * Completes two-step handling for an action once the next action is recorded. Filters leave a
 * marker tag on an action, keyed by one of the constants here. When that action becomes the
 * previous one, ProcessRule chooses the delayed-click or follow-up handler from the tag and the
 * element type. Tags are checked in a fixed order and only the first one present is handled. The
 * result is true only when the color dialog handler or the filter control context-menu handler
 * returns true.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class PreviousActionManager
    {
        /// <summary>
        /// These tag keys are shared with the filters that set them, so the values must match what
        /// those filters store. BaseListBoxControlItemActionFilter, for example, writes
        /// "DelayedListBoxItemClick" as a literal.
        /// </summary>
        public const string DelayedClickNewValue = "DelayedClickNewValue";
        public const string DelayedClickValueType = "DelayedClickValueType";

        public const string ColorDialogOpen = "ColorDialogOpen";
        public const string ContextMenuOpen = "ContextMenuOpen";
        public const string FocusedCellValue = "FocusedCellValue";
        public const string FocusedCellEditorHandle = "FocusedCellEditorHandle";
        public const string DelayedCellClick = "DelayedCellClick";

        public const string DelayedLinkClick = "DelayedLinkClick";
        public const string DelayedButtonClick = "DelayedButtonClick";

        public const string DelayedListBoxItemClick = "DelayedListBoxItemClick";

        public static bool ProcessRule(IUITestActionStack actionStack, UITestAction prevAction)
        {
            if (prevAction is MouseAction)
            {
                if (prevAction.Tags.ContainsKey(DelayedClickNewValue))
                {
                    // With DelayedClickNewValue, a simple button is handled only when its popup's
                    // owner is a CalcEditTechnologyElement; buttons elsewhere get nothing done.
                    if (prevAction.UIElement is SimpleButtonTechnologyElement)
                    {
                        PopupBaseFormTechnologyElement popupAncestor = ElementIdentifier.GetPopupAncestor(prevAction.UIElement);

                        if (popupAncestor != null && popupAncestor.OwnerEdit is CalcEditTechnologyElement)
                        {
                            CalcEditPopupButtonActionFilter.ProcessDelayedClick(actionStack);
                        }
                    }
                    else if (prevAction.UIElement is TextEditTechnologyElement)
                    {
                        TextEditActionFilter.ProcessDelayedClick(actionStack);
                    }
                    else if (prevAction.UIElement is DateEditCalendarBaseTechnologyElement)
                    {
                        DateEditCalendarBaseActionFilter.ProcessDelayedClick(actionStack);
                    }
                    else if (prevAction.UIElement is CheckedListBoxControlItemTechnologyElement || prevAction.UIElement is CheckedListBoxControlTechnologyElement)
                    {
                        // The checked list box and its items share one delayed-click handler.
                        CheckedListBoxControlActionFilter.ProcessDelayedClick(actionStack);
                    }
                    else if (prevAction.UIElement is ButtonEditButtonTechnologyElement)
                    {
                        ButtonEditButtonActionFilter.ProcessDelayedClick(actionStack);
                    }
                }
                else if (prevAction.Tags.ContainsKey(ColorDialogOpen))
                {
                    if ((prevAction.UIElement is ColorCellsControlTechnologyElement) &&
                        ((prevAction.UIElement as ColorCellsControlTechnologyElement).OwnerEdit is ColorEditTechnologyElement))
                    {
                        // Returns true only when the color editor handler reports true; otherwise
                        // control reaches the final return false.
                        if (ColorEditPopupChildrenActionFilter.ProcessActionAfterColorDialogOpening(actionStack, (prevAction.UIElement as ColorCellsControlTechnologyElement).OwnerEdit as ColorEditTechnologyElement))
                            return true;
                    }
                }
                else if (prevAction.Tags.ContainsKey(DelayedCellClick))
                {
                    if (prevAction.UIElement is GridControlElementTechnologyElement)
                    {
                        // A delayed grid cell click is finished by the grid element's lost-focus
                        // filter rather than by a ProcessDelayedClick method.
                        GridControlElementActionFilter.LostFocusFilter(actionStack);
                    }
                }
                else if (prevAction.Tags.ContainsKey(DelayedButtonClick))
                {
                    if (prevAction.UIElement is FormElementTechnologyElement)
                        XtraFormElementsActionFilter.ProcessDelayedClick(actionStack);
                }
                else if (prevAction.Tags.ContainsKey(DelayedLinkClick))
                {
                    // Bar item links and ribbon buttons share the DelayedLinkClick tag but have
                    // separate handlers.
                    if (prevAction.UIElement is BarItemLinkTechnologyElement)
                        BarItemActionFilter.ProcessDelayedClick(actionStack);
                    else if (prevAction.UIElement is RibbonBaseButtonItemTechnologyElement)
                    {
                        RibbonItemActionFilter.ProcessDelayedClick(actionStack);
                    }
                }
                else if (prevAction.Tags.ContainsKey(DelayedListBoxItemClick) && prevAction.UIElement is BaseListBoxControlItemTechnologyElement)
                {
                    // The element-type test is part of this condition, so a list box tag on any
                    // other element type matches no branch.
                    BaseListBoxControlItemActionFilter.ProcessDelayedClick(actionStack);
                }
            }
            else if (prevAction is SetValueAction && prevAction.Tags.ContainsKey(ContextMenuOpen) && prevAction.UIElement is FilterControlTechnologyElement)
            {
                // Only a SetValueAction tagged by FilterControlActionFilter gets here. Its result,
                // true for any action on a menu element, is returned unchanged.
                return FilterControlActionFilter.ProcessContextMenuAction(actionStack);
            }

            return false;
        }

    }

}
