/*
 * Records typing and mouse use on an MRU editor. Send-keys actions become a "ValueAsString"
 * SetValueAction holding the text and selection. When Enter or a list item click changes the item
 * list, a "MRUItemsAsString" step holding the items is pushed first. Mouse drags, clicks, double
 * clicks and wheel rotations go through the shared text edit filter. DXActionFilter.editorsValues
 * tracks the last recorded value for each editor, and DXActionFilter.editorsAdditionalInfo tracks
 * the last recorded item list.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.CodedUIExtension.Remote;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using DevExpress.Utils.CodedUISupport;
using System.Collections.Generic;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    internal class MRUEditActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            // Both checks run on the stack top in turn, so the second one sees whatever the first
            // left there.
            if (actionStack.Peek() is SendKeysAction)
                MRUEditChangeValueFilter(actionStack);
            if (ActionIdentifier.IsMouseLeftDragActionClickOrDoubleClickOrWheelRotate(actionStack.Peek()))
                MRUEditMouseFilter(actionStack);
        }

        public static void MRUEditChangeValueFilter(IUITestActionStack actionStack)
        {
            MRUEditTechnologyElement element = actionStack.Peek().UIElement as MRUEditTechnologyElement;
            if (!Utilities.IsElementAlive(element))
                return;

            // Becomes 1 when an items step was pushed and serves as the offset from the top for
            // the later Pop and Peek calls, so that step stays on top.
            int itemsChangedActionCount = 0;
            if (IsItemsChangedAction(actionStack, actionStack.Peek(), element))
                itemsChangedActionCount = 1;

            string editValue = element.Text;
            string newEditValue = TextEditActionFilter.GetValueWithSelection(element.WindowHandle, editValue);
            if (DXActionFilter.editorsValues.ContainsKey(element))
            {
                string oldEditValue;
                if (!DXActionFilter.editorsValues.TryGetValue(element, out oldEditValue))
                    return;
                // No value step is recorded when the value matches the last one, though an items
                // step pushed above stays in place.
                if (oldEditValue == newEditValue)
                    return;
                DXActionFilter.editorsValues.Remove(element);
            }
            else
            {
                if (element.OldEditValue == editValue)//if editor not contains this element, but new value equal oldEdidValue
                    return;
            }

            // Removes the send-keys action, which sits under the items step when one was pushed.
            UITestAction lastAction = actionStack.Pop(itemsChangedActionCount);
            if (actionStack.Count > itemsChangedActionCount)
            {
                UITestAction previousAction = actionStack.Peek(itemsChangedActionCount);
                // An earlier value step for an editor with the same name is replaced, but a step
                // whose value contains "[MRUEditItemsCount]" is kept.
                if (previousAction.UIElement != null && previousAction.UIElement.Name == element.Name && previousAction is SetValueAction
                    && !previousAction.ValueAsString.Contains("[MRUEditItemsCount]"))
                {
                    actionStack.Pop(itemsChangedActionCount);
                }
            }

            DXActionFilter.editorsValues.Add(element, newEditValue);

            SetValueAction newValueAction = new SetValueAction(element, newEditValue);
            newValueAction.Comment = "ValueAsString";
            actionStack.Push(newValueAction);
        }

        /// <summary>
        /// Pushes an items step and returns true when the client's count of recorded items differs
        /// from Properties.Items.Count read from the tested process. For example, a stored string
        /// splitting into 3 non-empty parts against a remote count of 4 stores and pushes a fresh
        /// item list.
        /// </summary>
        public static bool IsItemsChangedAction(IUITestActionStack actionStack, Microsoft.VisualStudio.TestTools.UITest.Common.UITestAction lastAction, MRUEditTechnologyElement mruEdit)
        {
            try
            {
                if (lastAction is SendKeysAction && (lastAction as SendKeysAction).Text.Contains("{Enter}") ||
                    lastAction.UIElement is BaseListBoxControlItemTechnologyElement && lastAction is MouseAction && (lastAction as MouseAction).ActionType == MouseActionType.LeftClick)
                {
                    if (DXActionFilter.editorsAdditionalInfo.ContainsKey(mruEdit))
                    {
                        string itemsCountOnServerAsString = IpcConnectionHelper.GetRemoteObject(mruEdit.WindowHandle).GetProperty(mruEdit.WindowHandle, "Properties.Items.Count");
                        string itemsCountAsString = DXActionFilter.editorsAdditionalInfo[mruEdit];
                        int itemsCountOnClient = 0;
                        // A stored string without the separator counts as zero items.
                        if (itemsCountAsString.Contains("[MRUItem]"))
                        {
                            string[] count = itemsCountAsString.Split(new string[] { "[MRUItem]" }, StringSplitOptions.RemoveEmptyEntries);
                            itemsCountOnClient = count.Length;
                        }
                        if (itemsCountOnClient != CodedUIUtils.ConvertFromString<int>(itemsCountOnServerAsString))
                        {
                            string newItemsCountAsString = mruEdit.MRUItemsAsString;
                            DXActionFilter.editorsAdditionalInfo.Remove(mruEdit);
                            DXActionFilter.editorsAdditionalInfo.Add(mruEdit, newItemsCountAsString);

                            SetValueAction newItemsCountAction = new SetValueAction(mruEdit, newItemsCountAsString);
                            newItemsCountAction.Comment = "MRUItemsAsString";
                            actionStack.Push(newItemsCountAction);

                            return true;
                        }
                    }
                    else
                    {
                        // The first Enter or item click for an editor stores and pushes its item
                        // list without comparing counts.
                        string itemsCountAsString = mruEdit.MRUItemsAsString;
                        DXActionFilter.editorsAdditionalInfo.Add(mruEdit, itemsCountAsString);

                        SetValueAction newItemsCountAction = new SetValueAction(mruEdit, itemsCountAsString);
                        newItemsCountAction.Comment = "MRUItemsAsString";
                        actionStack.Push(newItemsCountAction);

                        return true;
                    }
                }
            }
            catch (ArgumentOutOfRangeException) { }
            // An ArgumentOutOfRangeException raised during the check is swallowed and treated as
            // no change.
            return false;
        }

        public static void MRUEditMouseFilter(IUITestActionStack actionStack)
        {
            TextEditTechnologyElement element = actionStack.Peek().UIElement as TextEditTechnologyElement;
            if (!Utilities.IsElementAlive(element))
                return;

            string editValue = element.EditValue;
            string newEditValue = TextEditActionFilter.GetValueWithSelection(element.WindowHandle, editValue);
            // Unlike the send-keys path, the mouse path reads EditValue and passes no value type
            // and no popup flag.
            TextEditActionFilter.TextEditChangeValueFilter(actionStack, actionStack.Peek(), element, editValue, newEditValue, null, false);
        }
    }
}
