/*
 * Dispatches each newly recorded action to the filter for the kind of element it targets, then
 * runs two clean-ups that apply whatever the element. The else-if chain runs at most one filter,
 * and the first matching type test wins, so the order of tests decides where overlapping element
 * kinds go. After dispatch, an Escape keystroke in a vertical grid editor removes a pending
 * SetValueAction, and the edit-value observer corrects recent SetValueActions. ProcessRule returns
 * false in every case.
 */
using System;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Windows.Forms;
using DevExpress.CodedUIExtension.DataGrid;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class LastActionManager
    {
        public static bool ProcessRule(IUITestActionStack actionStack, UITestAction lastAction)
        {
            // Most filters below re-read the target through actionStack.Peek(); only the pivot
            // grid and vertical grid filters also receive lastAction directly.
            UITechnologyElement targetElement = lastAction.UIElement;

            if (targetElement is SimpleButtonTechnologyElement)
            {
                SimpleButtonActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is TextEditTechnologyElement)
            {
                TextEditActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is ButtonEditButtonTechnologyElement)
            {
                ButtonEditButtonActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is CheckedListBoxControlTechnologyElement)
            {
                // The checked list box control itself, as opposed to one of its items, has a
                // separate filter.
                CheckedListBoxControlActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is BaseListBoxControlItemTechnologyElement)
            {
                // Checked list box items match here as list box items, and that filter forwards
                // them to the checked-item filter.
                BaseListBoxControlItemActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is DateEditCalendarBaseTechnologyElement)
            {
                DateEditCalendarBaseActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is ScrollBarBaseTechnologyElement)
            {
                ScrollBarActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is GridControlElementTechnologyElement)
            {
                // Elements inside a grid go to the element filter; the grid control branch that
                // follows handles actions on the grid control object itself.
                GridControlElementActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is GridControlTechnologyElement)
            {
                GridControlActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is PivotGridElementBaseTechnologyElement)
            {
                // The pivot filter takes lastAction explicitly, as does the vertical grid filter
                // further down.
                PivotElementActionFilter.ProcessRule(actionStack, lastAction);
            }
            else if (targetElement is CheckEditTechnologyElement)
            {
                CheckingElementActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is TrackBarControlTechnologyElement)
            {
                TrackBarActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is SplitContainerControlTechnologyElement)
            {
                SplitContainerControlActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is XtraScrollableControlTechnologyElement)
            {
                ScrollableControlActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is PopupBaseFormTechnologyElement)
            {
                PopupBaseFormActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is FilterControlTechnologyElement)
            {
                // The element is passed explicitly because FilterControlChangeValueFilter is also
                // called with an element taken from deeper in the stack.
                FilterControlActionFilter.ProcessRule(actionStack, targetElement as FilterControlTechnologyElement);
            }
            else if (targetElement is ColorCellsControlTechnologyElement)
            {
                // A color cells control whose owner is not a color editor matches this branch but
                // gets no filtering.
                if ((targetElement as ColorCellsControlTechnologyElement).OwnerEdit is ColorEditTechnologyElement)
                {
                    ColorEditPopupChildrenActionFilter.ProcessRule(actionStack, (targetElement as ColorCellsControlTechnologyElement).OwnerEdit as ColorEditTechnologyElement);
                }
            }
            else if (targetElement is XtraTabControlTechnologyElement && (targetElement as XtraTabControlTechnologyElement).OwnerEdit is ColorEditTechnologyElement)
            {
                // Tab controls, their headers and tab pages are filtered here only when they
                // belong to a color editor's popup; otherwise the chain continues with the later
                // tests.
                ColorEditPopupChildrenActionFilter.ProcessRule(actionStack, (targetElement as XtraTabControlTechnologyElement).OwnerEdit as ColorEditTechnologyElement);
            }
            else if (targetElement is XtraTabControlHeaderTechnologyElement && ((targetElement as XtraTabControlHeaderTechnologyElement).Parent as XtraTabControlTechnologyElement).OwnerEdit is ColorEditTechnologyElement)
            {
                // For a header, the owning editor is read from its parent tab control.
                ColorEditPopupChildrenActionFilter.ProcessRule(actionStack, ((targetElement as XtraTabControlHeaderTechnologyElement).Parent as XtraTabControlTechnologyElement).OwnerEdit as ColorEditTechnologyElement);
            }
            else if (targetElement is XtraTabPageTechnologyElement && (targetElement as XtraTabPageTechnologyElement).OwnerEdit is ColorEditTechnologyElement)
            {
                ColorEditPopupChildrenActionFilter.ProcessRule(actionStack, (targetElement as XtraTabPageTechnologyElement).OwnerEdit as ColorEditTechnologyElement);
            }
            else if (targetElement is LabelControlTechnologyElement)
            {
                // The label, layout control and layout item filters act only when the element sits
                // inside a lookup editor's popup.
                LabelControlActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is LayoutControlTechnologyElement)
            {
                LayoutControlActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is BaseLayoutItemTechnologyElement)
            {
                BaseLayoutItemActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is RadioGroupItemTechnologyElement)
            {
                // Radio group items are tested before the group itself; the item filter records
                // the parent group's SelectedIndex.
                RadioGroupItemActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is RadioGroupTechnologyElement)
            {
                RadioGroupActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is XtraScrollableControlScrollBarTechnologyElement)
            {
                XtraScrollableControlScrollBarActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is NavBarLinkTechnologyElement)
            {
                NavBarControlActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is NavBarSplitterTechnologyElement)
            {
                NavBarSplitterActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is BarItemLinkTechnologyElement)
            {
                // Bar item links and ribbon buttons both use delayed clicks whose second half runs
                // from PreviousActionManager once the next action is recorded.
                BarItemActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is BarDragBorderTechnologyElement)
            {
                BarDragBorderActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is RibbonBaseButtonItemTechnologyElement)
            {
                RibbonItemActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is FloatingBarControlFormTechnologyElement)
            {
                FloatingBarControlFormActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is DockPanelTechnologyElement)
            {
                DockPanelActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is DockPanelButtonTechnologyElement)
            {
                DockPanelButtonActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is PrintControlMarginTechnologyElement)
            {
                PrintControlMarginActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is MdiClientElementBaseTechnologyElement)
            {
                // MDI client elements, form elements, floating document forms and adorner windows
                // each have their own filter.
                MdiClientElementsActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is FormElementTechnologyElement)
            {
                XtraFormElementsActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is FloatDocumentFormTechnologyElement)
            {
                FloatDocumentFormActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is AdornerLayeredWindowTechnologyElement)
            {
                AdornerLayeredWindowActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is VerticalGridElementBaseTechnologyElement)
            {
                // Vertical grid elements get lastAction as well; the Escape clean-up after the
                // chain also targets elements whose DXParent is a vertical grid.
                VerticalGridElementActionFilter.ProcessRule(actionStack, lastAction);
            }
            else if (targetElement is TreeListElementBaseTechnologyElement)
            {
                TreeListElementActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is TreeListCustomizationListBoxItemTechnologyElement)
            {
                // Customization list items for the tree list and the pivot grid are matched
                // separately from the generic list box item test above.
                TreeListCustomizationListBoxItemActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is ProgressBarControlTechnologyElement)
            {
                ProgressBarControlActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is PivotCustomizationListBoxItemTechnologyElement)
            {
                PivotCustomizationListBoxItemActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is DocumentContainerButtonTechnologyElement)
            {
                DocumentContainerButtonActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is GalleryItemTechnologyElement)
            {
                GalleryItemActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is GalleryItemGroupTechnologyElement)
            {
                GalleryItemGroupActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is GalleryControlClientTechnologyElement)
            {
                GalleryControlClientActionFilter.ProcessRule(actionStack);
            }
            else if (targetElement is TokenEditTechnologyElement)
            {
                // Token editor actions on the editor itself go here; clicks on its popup items are
                // handled by the list box item filter.
                TokenEditActionFilter.ProcessRule(actionStack);
            }

            // Runs after the element filter, so it sees the stack as that filter left it.
            IfElementIsVerticalGridControlActiveEditorCancelPostValue(actionStack, lastAction);
            // Runs for every action, whether or not any branch above matched.
            EditValueChangedEventObserver.Observer.CorrectRecentSetValueActions(actionStack);

            return false;
        }

        /// <summary>
        /// Handles Escape in an editor whose DXParent is a vertical grid. A SetValueAction directly
        /// under the keystroke is removed, cancelling the value the edit would have posted. If the
        /// keys were exactly "{Escape}", the keystroke stays on the stack; if Escape came with
        /// other keys, such as "abc{Escape}", the keystroke is popped too.
        /// </summary>
        protected static void IfElementIsVerticalGridControlActiveEditorCancelPostValue(IUITestActionStack actionStack, UITestAction lastAction)
        {
            if (lastAction.UIElement is DXTechnologyElement && (lastAction.UIElement as DXTechnologyElement).DXParent is VerticalGridTechnologyElement)
            {
                if (lastAction is SendKeysAction && lastAction.ValueAsString.Contains("{Escape}"))
                    if (actionStack.Peek(1) is SetValueAction)
                    {
                        actionStack.Pop(1);
                        if (lastAction.ValueAsString != "{Escape}")
                        {
                            actionStack.Pop();
                        }
                    }
            }
        }
    }
}
