/*
 * Records checks in a checked list box as a SetValueAction holding its checked indices string. The
 * list may stand alone or sit inside a checked combo box popup. ProcessRule, and
 * CheckedListBoxControlItemActionFilter, pick the editor that receives the value and the element
 * whose checked state is read, then call CheckedListBoxChangeValueFilter, which replaces the top
 * action. Plain left clicks are instead tagged with the indices and pushed back, and
 * ProcessDelayedClick later turns that tag into the value action. DXActionFilter.editorsValues
 * keeps the last recorded string per editor, so an unchanged value is not recorded again.
 */
using DevExpress.CodedUIExtension.ActionFilters;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class CheckedListBoxControlActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            var topAction = actionStack.Peek();
            CheckedListBoxControlTechnologyElement element = topAction.UIElement as CheckedListBoxControlTechnologyElement;
            if(ActionIdentifier.IsMouseDragOrButtonDown(topAction))
                return;
            // A parent chain of list, panel, popup form and checked combo box means the list is
            // the combo's dropdown. The combo then becomes the target and the list stays the
            // source.
            if(element.DXParent is PanelControlTechnologyElement && element.DXParent.DXParent is PopupBaseFormTechnologyElement && element.DXParent.DXParent.DXParent is CheckedComboBoxEditTechnologyElement) {
                CheckedListBoxChangeValueFilter(actionStack, element.DXParent.DXParent.DXParent, topAction.UIElement);
            } else {
                CheckedListBoxChangeValueFilter(actionStack, topAction.UIElement, topAction.UIElement);
            }
        }
        public static void CheckedListBoxChangeValueFilter(IUITestActionStack actionStack, UITechnologyElement targetElement, UITechnologyElement sourceElement) {
            // Drags and button-downs are left for a later pass.
            if(ActionIdentifier.IsMouseDragOrButtonDown(actionStack.Peek()))
                return;
            System.Threading.Thread.Sleep(100);
            // A filter combo box that belongs to a grid records a filter string for the grid in
            // place of indices.
            if(targetElement is FilterComboBoxTechnologyElement && (targetElement as FilterComboBoxTechnologyElement).Parent is GridControlTechnologyElement) {
                actionStack.Pop();
                GridColumnFilterButtonEditorActionFilter.PushFilterStringAction(actionStack, (targetElement as FilterComboBoxTechnologyElement).Parent as GridControlTechnologyElement);
                return;
            }
            // If the source is gone, the checked state is read from the target.
            if(!Utilities.IsElementAlive(sourceElement))
                sourceElement = targetElement;
            // If the target is gone, the action goes to the bar active-editor handling with no
            // type name, and no value is recorded.
            if(!Utilities.IsElementAlive(targetElement)) {
                ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, targetElement as DXTechnologyElement, null);
                return;
            }
            // From here the popped action is either pushed back tagged, dropped because the value
            // is unchanged, or replaced by a SetValueAction.
            UITestAction lastAction = actionStack.Pop();
            // A key action containing Enter gets an extra 300 ms wait before the checked state is
            // read.
            if(lastAction is SendKeysAction && (lastAction as SendKeysAction).Text.Contains("{Enter}")) {
                System.Threading.Thread.Sleep(300);
            }
            string indices;
            // A combo source gives its own indices string. A combo target reads the checked
            // indices of the list at the source's window handle. Otherwise the source list's own
            // string is used.
            if(sourceElement is CheckedComboBoxEditTechnologyElement) {
                indices = (sourceElement as CheckedComboBoxEditTechnologyElement).CheckedIndicesAsString;
            }
            else if(targetElement is CheckedComboBoxEditTechnologyElement) {
                int[] checkedIndices = (targetElement as CheckedComboBoxEditTechnologyElement).GetCheckedIndices(sourceElement.WindowHandle);
                indices = (targetElement as CheckedComboBoxEditTechnologyElement).ConvertIntArrayToString(checkedIndices);
            }
            else {
                indices = (sourceElement as CheckedListBoxControlTechnologyElement).CheckedIndicesAsString;
            }
            // A left click on anything except a SimpleButton is tagged and kept for
            // ProcessDelayedClick. Button clicks fall through and are recorded at once.
            if(!(lastAction.UIElement is SimpleButtonTechnologyElement) && lastAction is MouseAction &&
                (lastAction as MouseAction).ActionType == MouseActionType.LeftClick) {
                lastAction.Tags.Add("DelayedClickNewValue", indices);
                actionStack.Push(lastAction);
                return;
            }
            if(DXActionFilter.editorsValues.ContainsKey(targetElement)) {
                string oldValue;
                if(!DXActionFilter.editorsValues.TryGetValue(targetElement, out oldValue))
                    return;
                // Same string as last recorded: return, with the popped action left off the stack.
                if(oldValue == indices)
                    return;
                DXActionFilter.editorsValues.Remove(targetElement);
            }

            DXActionFilter.editorsValues.Add(targetElement, indices);
            var action = new SetValueAction(targetElement, indices);
            // A SetValueAction on the same element directly beneath is dropped, so repeated checks
            // collapse into one value.
            if(actionStack.Count > 0) {
                UITestAction previousAction = actionStack.Peek();
                if(ActionIdentifier.AreActionsOnSameElement(action, previousAction) && previousAction is SetValueAction) {
                    actionStack.Pop();
                }
            }
            action.Comment = "CheckedIndicesAsString";
            actionStack.Push(action);
        }
        public static void ProcessDelayedClick(IUITestActionStack actionStack) {
            // The newer click is popped first, then the tagged click beneath it; the target editor
            // is worked out from the tagged click's element.
            UITestAction clickAction = actionStack.Pop();
            UITestAction delayedAction = actionStack.Pop();
            UITechnologyElement targetElement = null;
            DXTechnologyElement element = delayedAction.UIElement as DXTechnologyElement;
            // An item sits one level below its list, so the combo check starts one DXParent higher
            // than for a list element.
            if(element is CheckedListBoxControlItemTechnologyElement) {
                if(element.DXParent.DXParent is PanelControlTechnologyElement && element.DXParent.DXParent.DXParent is PopupBaseFormTechnologyElement && element.DXParent.DXParent.DXParent.DXParent is CheckedComboBoxEditTechnologyElement) {
                    targetElement = element.DXParent.DXParent.DXParent.DXParent;
                } else {
                    targetElement = element.DXParent;
                }
            }
            else if(element is CheckedListBoxControlTechnologyElement) {
                if(element.DXParent is PanelControlTechnologyElement && element.DXParent.DXParent is PopupBaseFormTechnologyElement && element.DXParent.DXParent.DXParent is CheckedComboBoxEditTechnologyElement) {
                    targetElement = element.DXParent.DXParent.DXParent;
                } else {
                    targetElement = delayedAction.UIElement;
                }
            }
            else if(element is ButtonEditButtonTechnologyElement && element.DXParent is CheckedComboBoxEditTechnologyElement) {
                targetElement = element.DXParent;
            }
            var action = new SetValueAction(targetElement, delayedAction.Tags["DelayedClickNewValue"]);
            if(actionStack.Count > 0) {
                UITestAction previousAction = actionStack.Peek();
                if(ActionIdentifier.AreActionsOnSameElement(action, previousAction) && previousAction is SetValueAction) {
                    actionStack.Pop();
                }
            }
            if(DXActionFilter.editorsValues.ContainsKey(targetElement)) {
                DXActionFilter.editorsValues.Remove(targetElement);
            }
            DXActionFilter.editorsValues.Add(targetElement, (string)delayedAction.Tags["DelayedClickNewValue"]);
            action.Comment = "CheckedIndicesAsString";
            actionStack.Push(action);
            // The value is pushed first and the newer click last, so the click remains on top.
            actionStack.Push(clickAction);
        }
    }
}
