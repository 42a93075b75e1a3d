/*
 * Filters recorded test actions on DevExpress text-based editors and rewrites value changes as
 * SetValueAction pairs. ProcessRule looks at the action on top of the stack and passes it to a
 * per-editor filter, drops it, or, for a value-change action, reads the editor's value and
 * selection and hands them to TextEditChangeValueFilter. That method replaces the raw input with
 * an optional "ValueTypeName" action followed by a "ValueAsString" action, and removes an older
 * pair for the same element. DXActionFilter.editorsValues is a shared cache of the last recorded
 * string per editor; it suppresses actions that leave the value unchanged. A left click is not
 * rewritten at once: its value is stored in the click's tags, and ProcessDelayedClick later turns
 * those tags into the pair beneath the next action.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Globalization;
using System.ComponentModel;
using DevExpress.CodedUIExtension.ActionFilters;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    /// <summary>
    /// Has only static members and no fields; the per-editor value cache it reads and writes is
    /// DXActionFilter.editorsValues.
    /// </summary>
    class TextEditActionFilter
    {
        /// <summary>
        /// Reads the top action without removing it. The checks run in a fixed order and the first
        /// match returns, so an element that matches several checks is handled only by the earliest
        /// one.
        /// </summary>
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            DXTechnologyElement element = lastAction.UIElement as DXTechnologyElement;
            
            if (element is MemoExEditTechnologyElement)
            {
                MemoExEditActionFilter.ProcessRule(actionStack, element as MemoExEditTechnologyElement);
                return;
            }
            if (element is TimeEditTechnologyElement)
            {
                TimeEditActionFilter.ProcessRule(actionStack);
                return;
            }
            // These three popup editors share one auto-search filter, which receives the element
            // cast to PopupBaseEditTechnologyElement.
            if (element is FontEditTechnologyElement || lastAction.UIElement is LookUpEditBaseTechnologyElement || lastAction.UIElement is ImageComboBoxEditTechnologyElement)
            {
                AutoSearchTextBasedPopupEditorActionFilter.ProcessRule(actionStack, lastAction.UIElement as PopupBaseEditTechnologyElement);
                return;
            }
            if (element is CalcEditTechnologyElement)
            {
                CalcEditActionFilter.ProcessRule(actionStack);
                return;
            }
            if (element is DateEditTechnologyElement)
            {
                DateEditActionFilter.ProcessRule(actionStack);
                return;
            }
            if (element is SpinEditTechnologyElement)
            {
                SpinEditActionFilter.ProcessRule(actionStack);
                return;
            }
            if (element is CheckedComboBoxEditTechnologyElement)
            {
                CheckedComboBoxEditActionFilter.ProcessRule(actionStack);
                return;
            }
            if (element is ColorEditTechnologyElement)
            {
                ColorEditActionFilter.ProcessRule(actionStack);
                return;
            }
            if (element is MRUEditTechnologyElement)
            {
                MRUEditActionFilter.ProcessRule(actionStack);
                return;
            }
            // HyperLinkEdit and ImageEdit actions are left on the stack untouched.
            if(element is HyperLinkEditTechnologyElement) {
                return;
            }
            if(element is ImageEditTechnologyElement) {
                return;
            }
            // A filter combo box hosted in a grid has its action removed from the recording.
            if(element is FilterComboBoxTechnologyElement && element.Parent is GridControlTechnologyElement) {
                actionStack.Pop(); return;
            }
            // A PopupContainerEdit in a grid keeps its action only if its handle, as a string,
            // equals the grid's MainView.ActiveEditor.Handle read over IPC. When it matches,
            // nothing else in this method runs.
            if(element.ClassName == "PopupContainerEdit" && element.Parent is GridControlTechnologyElement) {
                if(element.WindowHandle.ToString() != IpcConnectionHelper.GetRemoteObject(element.Parent.WindowHandle).GetProperty(element.Parent.WindowHandle, "MainView.ActiveEditor.Handle")) {
                    actionStack.Pop(); return;
                }
            } else {
                // An element inside a lookup edit's popup is handled by the lookup filter, which
                // gets the owning lookup edit rather than this element.
                if(LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(element.DXParent) != null) {
                    LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(element.DXParent));
                    return;
                }

                // Only value-change actions are rewritten; any other action stays on the stack as
                // recorded.
                if (ActionIdentifier.IsTextEditChangeValueAction(lastAction))
                {
                    TextEditTechnologyElement textEdit = element as TextEditTechnologyElement;
                    // A short pause comes before the liveness check. If the editor no longer
                    // exists, its value cannot be read, so the bar active-editor path records it
                    // with the string type.
                    System.Threading.Thread.Sleep(10);
                    if (!Utilities.IsElementAlive(textEdit))
                    {
                        ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, textEdit, typeof(String).FullName);
                        return;
                    }
                    string newValue = null;
                    string valueType = textEdit.EditValueType;
                    // For string editors, or editors whose value type never varies, valueType
                    // becomes null and no "ValueTypeName" action is pushed. Both branches read
                    // EditValue the same way.
                    if (valueType == typeof(String).FullName || ElementIdentifier.ElementHasConstantValueType(textEdit))
                    {
                        valueType = null;
                        newValue = textEdit.EditValue;
                    }
                    else
                    {
                        newValue = textEdit.EditValue;
                    }

                    // With value "abc", selection start 1 and length 2, the recorded string is
                    // "abc [SelectionStart]1[SelectionLength]2".
                    string valueForRecording = GetValueWithSelection(textEdit.WindowHandle, newValue);
                    TextEditChangeValueFilter(actionStack, lastAction, textEdit, newValue, valueForRecording, valueType, false);
                }
            }
        }

        /// <summary>
        /// wasActionDeleted says whether lastAction has already been removed from the stack; when
        /// it is false, lastAction must be the top item, because it is popped later.
        /// </summary>
        public static void TextEditChangeValueFilter(IUITestActionStack actionStack, UITestAction lastAction, TextEditTechnologyElement textEdit, string newValue, string valueForRecording, string valueType, bool wasActionDeleted)
        {
            // A null editor value is recorded as an empty string.
            if (newValue == null)
            {
                valueForRecording = string.Empty;
            }

            // A left click keeps its place on the stack and carries the value (and type, if any)
            // in its tags for ProcessDelayedClick. Any other mouse action is removed here.
            if (!wasActionDeleted && lastAction is MouseAction)
            {
                if ((lastAction as MouseAction).ActionType == MouseActionType.LeftClick)
                {
                    lastAction.Tags.Add("DelayedClickNewValue", valueForRecording);
                    if (valueType != null)
                    {
                        lastAction.Tags.Add("DelayedClickValueType", valueType);
                    }
                    return; // leave the stack unmodified
                }
                else
                {
                    actionStack.Pop();
                    wasActionDeleted = true;
                }
            }

            SetValueAction action;
            // If the cached string equals the new one, nothing is recorded and an action not yet
            // deleted stays on the stack. Otherwise the stale entry is removed so it can be
            // re-added further down.
            if (DXActionFilter.editorsValues.ContainsKey((UITechnologyElement)textEdit))
            {
                string oldValue;
                if (!DXActionFilter.editorsValues.TryGetValue((UITechnologyElement)textEdit, out oldValue))
                    return;
                if (oldValue == valueForRecording)
                    return;
                else
                    DXActionFilter.editorsValues.Remove((UITechnologyElement)textEdit);
            }
            else if (textEdit.OldEditValue == newValue && !(lastAction is MouseAction) && !(lastAction is DragAction))
            {
                DXActionFilter.editorsValues.Add((UITechnologyElement)textEdit, valueForRecording);
                return; // current action doesn't change the editor's value
            }
            // The raw input action is replaced by the SetValueAction pair pushed below.
            if (!wasActionDeleted)
            {
                actionStack.Pop();
            }

            // check if current action is the same as previous action with less information
            UITestAction peek;
            // A "ValueAsString" action for the same element directly below is removed, and so is a
            // "ValueTypeName" under it. After typing "a" then "b", only one pair holding "ab"
            // remains.
            if (actionStack.Count > 0)
            {
                peek = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(lastAction, peek) && peek is SetValueAction && peek.Comment == "ValueAsString")
                {
                    actionStack.Pop();
                    if (actionStack.Count > 0)
                    {
                        peek = actionStack.Peek();
                        if (ActionIdentifier.AreActionsOnSameElement(lastAction, peek) && peek is SetValueAction && peek.Comment == "ValueTypeName")
                        {
                            actionStack.Pop();

                        }
                    }
                }
            }

            DXActionFilter.editorsValues.Add((UITechnologyElement)textEdit, valueForRecording);
            // The type action is pushed first, so the value action ends on top. NeedFiltering is
            // turned off only on the value action.
            if (valueType != null)
            {
                action = new SetValueAction((UITechnologyElement)textEdit, valueType);
                action.Comment = "ValueTypeName";
                actionStack.Push(action);
            }

            action = new SetValueAction((UITechnologyElement)textEdit, valueForRecording);
            action.Comment = "ValueAsString";
            action.NeedFiltering = false;
            actionStack.Push(action);
        }

        /// <summary>
        /// The selection suffix is appended after a single space; with no selection suffix the
        /// value is returned unchanged.
        /// </summary>
        public static string GetValueWithSelection(IntPtr controlHandle, string newValue)
        {
            string selectionText = GetSelectionString(controlHandle);
            if (selectionText == string.Empty)
                return newValue;
            else
                return newValue + " " + selectionText; //it'll be parsed later
        }

        /// <summary>
        /// Reads SelectionStart and SelectionLength over IPC. For text "hello": start 5 and length
        /// 0 (caret at the end) gives an empty string; start 2 and length 0 gives
        /// "[SelectionStart]2". If an int.Parse call fails, the result is also empty.
        /// </summary>
        public static string GetSelectionString(IntPtr controlHandle)
        {
            string selectionStart = IpcConnectionHelper.GetRemoteObject(controlHandle).GetPropertyFast(controlHandle, "SelectionStart");
            string selectionLength = IpcConnectionHelper.GetRemoteObject(controlHandle).GetPropertyFast(controlHandle, "SelectionLength");
            try
            {
                if (int.Parse(selectionLength) == 0)
                {
                    int textLength = IpcConnectionHelper.GetRemoteObject(controlHandle).GetPropertyFast(controlHandle, "Text").Length;
                    if (textLength == int.Parse(selectionStart)) return string.Empty;
                    return "[SelectionStart]" + selectionStart;
                }
                return "[SelectionStart]" + selectionStart + "[SelectionLength]" + selectionLength;
            }
            catch
            {
                return string.Empty;
            }
        }


        /// <summary>
        /// Parses with the DateTime TypeConverter. On a FormatException it removes one English
        /// weekday name and retries. Returns the date written in invariant culture, or null when
        /// neither attempt succeeds.
        /// </summary>
        public static string TryGetCorrectDateTimeString(string text)
        {
            TypeConverter converter = TypeDescriptor.GetConverter(typeof(DateTime));
            object date = null;
            try
            {
                date = converter.ConvertFrom(text);
            }
            catch (FormatException)
            {
                try
                {
                    // DevExpress DateEdit changes the text being entered. Sometimes
                    // the day of the week is added at the beginning of the text. We should
                    // consider this possibility.
                    for (int i = 0; i < 7; i++)
                    {
                        // Casting 0 to 6 to DayOfWeek yields Sunday through Saturday. Only the
                        // first name found is removed, and only its occurrences are replaced.
                        if (text.Contains((((DayOfWeek)i).ToString())))
                        {
                            text = text.Replace(((DayOfWeek)i).ToString(), string.Empty);
                            break;
                        }
                    }
                    date = converter.ConvertFrom(text);
                }
                catch (FormatException)
                {
                    // couldn't recognize the string general format otherwise
                }
            }

            if (date != null)
            {
                // If we have a DateTime here, then the text was successfully parsed
                // and the converted back to invariant format
                return (string)converter.ConvertTo(null, CultureInfo.InvariantCulture, date, typeof(string));
            }

            // The text was not recognized as a date
            return null;
        }

        /// <summary>
        /// Uses the element of the action one below the top, which is expected to be the tagged
        /// left click.
        /// </summary>
        public static void ProcessDelayedClick(IUITestActionStack actionStack)
        {
            ProcessDelayedClick(actionStack, actionStack.Peek(1).UIElement);
        }

        /// <summary>
        /// Expects the newest action on top and the tagged click under it; both are popped. The
        /// click itself is discarded and only its tags are used. The stack ends as [optional
        /// ValueTypeName, ValueAsString, newest action]. A missing "DelayedClickNewValue" tag
        /// throws KeyNotFoundException.
        /// </summary>
        public static void ProcessDelayedClick(IUITestActionStack actionStack, UITechnologyElement targetElement)
        {
            UITestAction action = actionStack.Pop();
            IDictionary<string, object> tags = actionStack.Pop().Tags;

            SetValueAction valueAction = new SetValueAction(targetElement, tags["DelayedClickNewValue"]);
            // Removes an older value pair for the same element, as TextEditChangeValueFilter does.
            if (actionStack.Count > 0)
            {
                UITestAction peek = actionStack.Peek();
                if (ActionIdentifier.AreActionsOnSameElement(valueAction, peek) && peek is SetValueAction && peek.Comment == "ValueAsString")
                {
                    actionStack.Pop();
                    if (actionStack.Count > 0)
                    {
                        peek = actionStack.Peek();
                        if (ActionIdentifier.AreActionsOnSameElement(valueAction, peek) && peek is SetValueAction && peek.Comment == "ValueTypeName")
                        {
                            actionStack.Pop();
                        }
                    }
                }
            }
            // The cache entry is overwritten with the click's value so later identical values are
            // suppressed.
            if (DXActionFilter.editorsValues.ContainsKey(targetElement))
            {
                DXActionFilter.editorsValues.Remove(targetElement);
            }
            DXActionFilter.editorsValues.Add(targetElement, (string)tags["DelayedClickNewValue"]);
            valueAction.Comment = "ValueAsString";
            if (tags.ContainsKey("DelayedClickValueType"))
            {
                SetValueAction typeAction = new SetValueAction(targetElement, tags["DelayedClickValueType"]);
                typeAction.Comment = "ValueTypeName";
                actionStack.Push(typeAction);
            }
            actionStack.Push(valueAction);
            actionStack.Push(action);
        }
    }
}
