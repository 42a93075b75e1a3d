/*
 * Rewrites recorded clicks on list box items. ProcessRule routes the top action by item kind or by
 * the editor that owns an enclosing popup. If nothing matches, it falls back to
 * BaseListBoxControlItemSelectionFilter, which tags a left click with the list box's selected
 * indices. When the next action arrives, ProcessDelayedClick swaps that tagged click for a
 * SetValueAction on the list box. The two static fields remember the last inserted SetValueAction
 * and its stack position, so that a following double click can push it again.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class BaseListBoxControlItemActionFilter
    {
        /// <summary>
        /// Last SetValueAction pushed by ProcessDelayedClick; the next field holds the stack count
        /// just before that push. Both persist across calls and are not cleared here.
        /// </summary>
        private static SetValueAction lastSetValueAction;
        private static int lastSetValueActionIndex;

        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();

            DXTechnologyElement targetElement = actionStack.Peek().UIElement as DXTechnologyElement;

            // Checked list, customization and vertical-grid customization items each have their
            // own filter, so they skip all the popup and selection handling below.
            if (targetElement is CheckedListBoxControlItemTechnologyElement)
            {
                CheckedListBoxControlItemActionFilter.ProcessRule(actionStack);
                return;
            }

            if (targetElement is CustomizationListBoxItemTechnologyElement)
            {
                CustomizationListBoxItemActionFilter.ProcessRule(actionStack);
                return;
            }

            if (targetElement is VerticalGridCustomizationListBoxItemTechnologyElement)
            {
                VerticalGridCustomizationListBoxItemActionFilter.ProcessRule(actionStack);
                return;
            }

            PopupBaseFormTechnologyElement popupAncestor = ElementIdentifier.GetPopupAncestor(targetElement);
            if (popupAncestor != null)
            {
                // For items in a filter combo box popup on a grid control, a custom item click
                // ends processing; any other click lets the grid column filter rule record the
                // change.
                if (popupAncestor.OwnerEdit is FilterComboBoxTechnologyElement && popupAncestor.OwnerEdit.DXParent is GridControlTechnologyElement)
                {
                    if (GridColumnFilterButtonEditorActionFilter.CheckIfCustomItemClicked(actionStack, popupAncestor.OwnerEdit, targetElement)) return;
                    GridColumnFilterButtonEditorActionFilter.ProcessRule(actionStack, popupAncestor.OwnerEdit.DXParent as GridControlTechnologyElement);
                    return;
                }
                else if (popupAncestor.OwnerEdit is ComboBoxEditTechnologyElement)
                {
                    ComboBoxItemActionFilter.ProcessRule(actionStack);
                    return;
                }
                else if (popupAncestor.OwnerEdit is TokenEditTechnologyElement)
                {
                    // Only left clicks and double clicks change a token editor's value; other
                    // actions on its popup items are left untouched.
                    if (ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(lastAction))
                        TokenEditActionFilter.TokenEditChangeValueFilter(actionStack, popupAncestor.OwnerEdit as TokenEditTechnologyElement);
                    return;
                }
            }
            else if (targetElement.DXParent.Parent is XtraTabPageTechnologyElement && (targetElement.DXParent.Parent as XtraTabPageTechnologyElement).OwnerEdit is ColorEditTechnologyElement)
            {
                // An item whose grandparent is a tab page owned by a color editor belongs to that
                // editor's popup, so the color popup rule handles it.
                ColorEditPopupChildrenActionFilter.ProcessRule(actionStack, (targetElement.DXParent.Parent as XtraTabPageTechnologyElement).OwnerEdit as ColorEditTechnologyElement);
                return;
            }

            // Reached for list boxes outside popups, and for popups whose owner matched none of
            // the branches above.
            BaseListBoxControlItemSelectionFilter(actionStack);
        }

        public static void ProcessDelayedClick(IUITestActionStack actionStack)
        {
            // Expects the tagged click at depth 1 and a newer action on top. Both are popped, and
            // only the newer one is pushed back at the end, so the click is replaced rather than
            // kept.
            UITestAction lastAction = actionStack.Pop();
            UITestAction prevAction = actionStack.Pop();
            BaseListBoxControlTechnologyElement listbox = (((prevAction.UIElement as DXTechnologyElement).Parent) as BaseListBoxControlTechnologyElement);

            // This string was stored by BaseListBoxControlItemSelectionFilter when the click was
            // recorded.
            string selectedIndicesString = prevAction.Tags["DelayedListBoxItemClick"] as string;

            // A SetValueAction is added only if the top action is not already a
            // SelectedIndicesAsString SetValueAction on this list box with the same value. For
            // example, if the top is already such an action holding "2" and the click also left
            // "2", nothing is added and the click just disappears.
            if (actionStack.Count <= 0 || !(actionStack.Peek() is SetValueAction) || actionStack.Peek().UIElement != listbox || actionStack.Peek().Comment != "SelectedIndicesAsString" || actionStack.Peek().ValueAsString != selectedIndicesString)
            {
                SetValueAction setValueAction = new SetValueAction(listbox, selectedIndicesString);
                setValueAction.Comment = "SelectedIndicesAsString";
                lastSetValueAction = setValueAction;
                // The count taken before the push is the position the SetValueAction will occupy;
                // the double-click check compares it with Count - 1.
                lastSetValueActionIndex = actionStack.Count;

                actionStack.Push(setValueAction);
            }

            actionStack.Push(lastAction);
        }

        public static void BaseListBoxControlItemSelectionFilter(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();

            if (ActionIdentifier.IsMouseLeftClick(lastAction))
            {
                BaseListBoxControlTechnologyElement listbox = (((lastAction.UIElement as DXTechnologyElement).Parent) as BaseListBoxControlTechnologyElement);

                // Gives the application time to apply the selection before it is read. If the list
                // box is gone, the click is left untagged.
                Utilities.WaitForApplication(20);
                if (!Utilities.IsElementAlive(listbox))
                {
                    return;
                }

                // Stores the selection as it stands after the click, under the key
                // PreviousActionManager checks to route the next action to ProcessDelayedClick.
                lastAction.Tags.Add("DelayedListBoxItemClick", listbox.SelectedIndicesAsString);
            }

            // A double click is handled only when the stored SetValueAction's recorded position
            // equals Count - 1. In that case the double click is popped, the SetValueAction is
            // pushed again, and the double click goes back on top.
            if (ActionIdentifier.IsMouseLeftDoubleClickAction(lastAction) && lastSetValueAction != null && lastSetValueActionIndex == (actionStack.Count - 1))
            {
                actionStack.Pop();
                actionStack.Push(lastSetValueAction);
                actionStack.Push(lastAction);
            }
        }
    }
}
