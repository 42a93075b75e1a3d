/*
 * Records value changes made through a lookup editor's popup as SetValueActions on the owning
 * lookup editor. The new value is the editor's EditValue plus the auto-search marker. For a dead
 * editor on a ribbon, it is the value reported by EditValueChangedEventObserver instead.
 * DXActionFilter.editorsValues holds the last recorded value for each editor and suppresses steps
 * that would repeat it. Each accepted change replaces the top action with a "ValueTypeName" step,
 * when a type name is known, followed by a "ValueAsString" step.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Collections.Generic;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    internal class LookUpEditBasePopupChildrenActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack, LookUpEditBaseTechnologyElement targetElement)
        {
            // Mouse drag and button-down actions are left as they are; only completed actions
            // trigger a value check.
            if (ActionIdentifier.IsMouseDragOrButtonDown(actionStack.Peek()))
                return;
            LookUpEditBaseChangeValueFilter(actionStack, targetElement);
        }

        /// <summary>
        /// Finds the popup form containing the element and returns its owner edit if that owner is
        /// a lookup editor; otherwise, and for a null element, it returns null.
        /// </summary>
        public static LookUpEditBaseTechnologyElement IfElementLocatedInLookupEditPopupGetLookupEditElement(DXTechnologyElement element)
        {
            if (element != null)
            {
                PopupBaseFormTechnologyElement el = ElementIdentifier.GetPopupAncestor(element);
                if (el != null && el.OwnerEdit is LookUpEditBaseTechnologyElement)
                    return el.OwnerEdit as LookUpEditBaseTechnologyElement;
            }
            return null;
        }

        public static void LookUpEditBaseChangeValueFilter(IUITestActionStack actionStack, LookUpEditBaseTechnologyElement targetElement)
        {
            Utilities.WaitForApplication(100); //If to specify oldValue before newValue, we must wait until application refreshes. Application isn't refresh if the action contains mouse event
            string newEditValue = null;
            string valueTypeName = null;
            if (Utilities.IsElementAlive(targetElement))
            {
                string editValue = targetElement.EditValue;
                valueTypeName = targetElement.EditValueType;
                newEditValue = AutoSearchTextBasedPopupEditorActionFilter.GetValueWithAutoSearchText(targetElement.WindowHandle, editValue);
                // A null EditValue yields a null value rather than a string holding only the
                // marker.
                if (editValue == null)
                    newEditValue = null;
                if (DXActionFilter.editorsValues.ContainsKey(targetElement))
                {
                    string oldEditValue;
                    if (!DXActionFilter.editorsValues.TryGetValue(targetElement, out oldEditValue))
                        return;
                    // If the value is unchanged since the last recorded step, the method stops
                    // here and the action stack is left as it is.
                    if (oldEditValue == newEditValue)
                        return;
                    DXActionFilter.editorsValues.Remove(targetElement);
                }
                else
                {
                    if (targetElement.OldEditValue == editValue)//if editor not contains this element, but new value equal oldEdidValue
                        return;
                }
            }
            else
            {
                if (targetElement.Parent is RibbonControlTechnologyElement)
                {
                    // A ribbon editor that is no longer alive can still be recorded from the
                    // observer's captured new value for its window handle.
                    if (EditValueChangedEventObserver.Observer.NewValues.ContainsKey(targetElement.WindowHandle))
                    {
                        newEditValue = EditValueChangedEventObserver.Observer.NewValues[targetElement.WindowHandle].ValueAsString;
                        valueTypeName = EditValueChangedEventObserver.Observer.NewValues[targetElement.WindowHandle].ValueTypeName;
                        DXActionFilter.editorsValues.Remove(targetElement);
                    }
                    else
                    {
                        ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, targetElement, typeof(string).FullName);
                        return;
                    }
                }
                else
                {
                    ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, targetElement, typeof(string).FullName);
                    return;
                }
            }

            // Any stored value for this editor was removed above on every path that reaches this
            // line, so this Add records the new one.
            DXActionFilter.editorsValues.Add(targetElement, newEditValue);

            // The triggering action is dropped and replaced by the value steps pushed below.
            actionStack.Pop();

            SetValueAction newValueAction = new SetValueAction(targetElement, newEditValue);
            if (actionStack.Count > 0)
            {
                UITestAction lastAction = actionStack.Peek();
                // An earlier ValueAsString step for the same editor, and a ValueTypeName step just
                // beneath it, are popped, so repeated changes collapse into one pair.
                if (ActionIdentifier.AreActionsOnSameElement(newValueAction, lastAction) &&
                    lastAction is SetValueAction &&
                    lastAction.Comment == "ValueAsString")
                {
                    actionStack.Pop();
                    if (actionStack.Count > 0)
                    {
                        lastAction = actionStack.Peek();
                        if (ActionIdentifier.AreActionsOnSameElement(newValueAction, lastAction) &&
                        lastAction is SetValueAction &&
                        lastAction.Comment == "ValueTypeName")
                        {
                            actionStack.Pop();
                        }
                    }
                }
            }

            // The type step is pushed first so that it sits below the value step, which is the
            // order the check above expects.
            if (valueTypeName != null)
            {
                SetValueAction action = new SetValueAction(targetElement, valueTypeName);
                action.Comment = "ValueTypeName";
                actionStack.Push(action);
            }

            newValueAction.Comment = "ValueAsString";
            actionStack.Push(newValueAction);
        }
    }
}
