/*
 * Helpers used during recording to place an action's element and rewrite the action stack.
 * ElementIdentifier walks DXParent chains to find filter controls and popups, and it turns edits
 * made in a bar's in-place editor into value actions read from the remote link.
 * EditValueChangedEventObserver creates, on first use, one InnerEditValueChangedEventObserver.
 * That observer keeps the latest value reported for each window handle and later writes it into
 * recent SetValueActions.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;
namespace DevExpress.CodedUIExtension {
	internal class ElementIdentifier {
		/// <summary>
		/// Starts at the top action's element, which must be a DXTechnologyElement, and climbs at
		/// most deep levels; it stops with false at a null parent and with true at the first filter
		/// control, after handing the stack to that control's filter.
		/// </summary>
		public static bool IfIsFilterControlDescendantProcessAction(IUITestActionStack actionStack, int deep) {
			DXTechnologyElement actionElement = (actionStack.Peek().UIElement as DXTechnologyElement);
			for(int i = 0; i < deep; i++) {
				if(actionElement.DXParent == null) {
					return false;
				}
				if(actionElement.DXParent is FilterControlTechnologyElement) {
					ActionFilters.FilterControlActionFilter.ProcessRule(actionStack, (actionElement.Parent as FilterControlTechnologyElement));
					return true;
				}
				actionElement = actionElement.DXParent;
			}
			return false;
		}
		/// <summary>
		/// Calc and MRU editors are the only types reported as having a constant value type.
		/// </summary>
		public static bool ElementHasConstantValueType(UITechnologyElement element) {
			if((element is CalcEditTechnologyElement) || (element is MRUEditTechnologyElement)) {
				return true;
			}
			return false;
		}
		/// <summary>
		/// Works only when the target's parent is a live CustomLinksControl. A checked combo box
		/// followed by a simple-button click becomes a single CloseActiveEditor action. Otherwise
		/// the top action is replaced by an optional ValueTypeName action, a ValueAsString action
		/// holding the link's remote edit value, and a CloseActiveEditor action, which ends up on
		/// top.
		/// </summary>
		public static bool IfIsBarActiveEditorProcessAction(IUITestActionStack actionStack, DXTechnologyElement targetElement, string defaultValueTypeName) {
			if(targetElement.Parent is CustomLinksControlTechnologyElement && Utilities.IsElementAlive(targetElement.Parent)) {
				if((targetElement is CheckedComboBoxEditTechnologyElement) && (actionStack.Peek().UIElement is SimpleButtonTechnologyElement)) {
					actionStack.Pop();
					SetValueAction action = new SetValueAction(targetElement.Parent, "CloseActiveEditor");
					action.Comment = "CloseActiveEditor";
					actionStack.Push(action);
					return true;
				}
				actionStack.Pop();
				Utils.CodedUISupport.ValueStruct linkEditValue = IpcConnectionHelper.GetRemoteObject(targetElement.Parent.WindowHandle).BarsMethods.GetLinkProperty(targetElement.Parent.WindowHandle, targetElement.Name, 
					Utils.CodedUISupport.XtraBarsPropertyNames.EditValue);
				if(targetElement is DateEditTechnologyElement) {
					// A date editor's remote value is cut down to its date part.
					linkEditValue.ValueAsString = (targetElement as DateEditTechnologyElement).ConvertDateTimeStringToDateString(linkEditValue.ValueAsString);
				}
				SetValueAction valueAction = new SetValueAction(targetElement, linkEditValue.ValueAsString);
				valueAction.Comment = "ValueAsString";
				valueAction.NeedFiltering = false;
				// An earlier ValueAsString action on the same element, lying just below, is
				// dropped so that repeated edits collapse into one.
				if(actionStack.Count > 0 && actionStack.Peek() is SetValueAction && ActionFilters.ActionIdentifier.AreActionsOnSameElement(actionStack.Peek(), valueAction) && 
					actionStack.Peek().Comment == valueAction.Comment) {
					actionStack.Pop();
				}
				// The type action is added only when the remote type differs from the caller's
				// default.
				if(linkEditValue.ValueTypeName != defaultValueTypeName) {
					SetValueAction valueTypeNameAction = new SetValueAction(targetElement, linkEditValue.ValueTypeName);
					valueTypeNameAction.Comment = "ValueTypeName";
					actionStack.Push(valueTypeNameAction); 
				}
				actionStack.Push(valueAction);
				SetValueAction closeEditorAction = new SetValueAction(targetElement.Parent, "CloseActiveEditor");
				closeEditorAction.Comment = "CloseActiveEditor";
				actionStack.Push(closeEditorAction);
				return true;
			}
			return false;
		}
		/// <summary>
		/// A recursive walk that returns the nearest popup ancestor, or null once it reaches a null
		/// or non-DX element.
		/// </summary>
		public static PopupBaseFormTechnologyElement GetPopupAncestor(IUITechnologyElement element) {
			if(!(element is DXTechnologyElement)) {
				return null;
			}
			DXTechnologyElement parent = (element as DXTechnologyElement);
			if (parent.DXParent is PopupBaseFormTechnologyElement) {
				return (parent.DXParent as PopupBaseFormTechnologyElement);
			} else {
				return GetPopupAncestor(parent.DXParent);
			}
		}
	}
	public static class EditValueChangedEventObserver {
		/// <summary>
		/// Created on the first read of Observer; Initialized lets callers check for it without
		/// creating it.
		/// </summary>
		static InnerEditValueChangedEventObserver innerObserver;
		public static bool Initialized {
			get { return innerObserver != null; }
		}
		public static InnerEditValueChangedEventObserver Observer {
			get {
				if(innerObserver == null ) {
					innerObserver = new InnerEditValueChangedEventObserver(); 
				}
				return innerObserver;
			}
		}
	}
	public class InnerEditValueChangedEventObserver {
		/// <summary>
		/// Keyed by editor window handle; SaveNewValue replaces older entries, so only the latest
		/// value per handle is kept.
		/// </summary>
		Dictionary<IntPtr, Utils.CodedUISupport.ValueStruct> newValues = new Dictionary<IntPtr, Utils.CodedUISupport.ValueStruct>();
		/// <summary>
		/// Only the top three actions of the stack are examined.
		/// </summary>
		const int stackSearchDepth = 3;
		public Dictionary<IntPtr, Utils.CodedUISupport.ValueStruct> NewValues {
			get {
				if(newValues == null) {
					newValues = new Dictionary<IntPtr, Utils.CodedUISupport.ValueStruct>();
				}
				return newValues;
			}
		}
		public void ListenEditValueChangedEvent(IntPtr windowHandle) {
			IpcConnectionHelper.GetRemoteObject(windowHandle).XtraEditorsMethods.ListenEditValueChanged(windowHandle);
		}
		/// <summary>
		/// Runs under the same lock that CorrectRecentSetValueActions takes on this dictionary.
		/// </summary>
		public void SaveNewValue(IntPtr windowHandle, Utils.CodedUISupport.ValueStruct value) {
			lock(NewValues) {
				if(NewValues.ContainsKey(windowHandle)) {
					NewValues.Remove(windowHandle);
				}
				NewValues.Add(windowHandle, value);
			}
		}
		/// <summary>
		/// Checks each of the top min(3, Count) positions for a SetValueAction whose handle has a
		/// saved value. It pops the actions above that one, replaces its value (keeping its
		/// Comment) if the converted saved value differs, removes the saved entry, and pushes the
		/// popped actions back. For example, with B on top of S, B is popped, S is corrected, and B
		/// is pushed again.
		/// </summary>
		public void CorrectRecentSetValueActions(IUITestActionStack actionStack) {
			if(NewValues.Count > 0) {
				lock(NewValues) {
					int depth = actionStack.Count > stackSearchDepth ? stackSearchDepth : actionStack.Count;
					for(int recentIndex = 0; recentIndex < depth; recentIndex++) {
						if((actionStack.Peek(recentIndex) is SetValueAction) && actionStack.Peek(recentIndex).UIElement != null && NewValues.ContainsKey(actionStack.Peek(recentIndex).UIElement.WindowHandle)) {
							System.Collections.Generic.List<UITestAction> actionsPoped = new System.Collections.Generic.List<UITestAction>();
							for(int i = 0; i < recentIndex; i++) {
								// Inserting at index 0 keeps the original order, so pushing the
								// list back restores the stack.
								actionsPoped.Insert(0, actionStack.Pop());
							}
							UITestAction action = actionStack.Peek();
							Utils.CodedUISupport.ValueStruct newStruct = NewValues[action.UIElement.WindowHandle];
							newStruct = GetValueForRecording(action.UIElement, newStruct);
							if(newStruct.ValueAsString != action.ValueAsString) {
								actionStack.Pop();
								SetValueAction newSetValueAction = new SetValueAction(action.UIElement, newStruct.ValueAsString);
								newSetValueAction.Comment = action.Comment;
								actionStack.Push(newSetValueAction);
							}
							// Removing the entry means each saved value corrects at most one
							// action.
							if(NewValues.ContainsKey(action.UIElement.WindowHandle)) {
								NewValues.Remove(action.UIElement.WindowHandle);
							}
							foreach(UITestAction poped in actionsPoped) {
								actionStack.Push(poped);
							}
						}
					}
				}
			}
		}
		/// <summary>
		/// Time and date editors turn the full date-time string into a time-only or date-only
		/// string and then apply the editor's selection; other editors keep the value unchanged.
		/// </summary>
		Utils.CodedUISupport.ValueStruct GetValueForRecording(UITechnologyElement element, Utils.CodedUISupport.ValueStruct value) {
			Utils.CodedUISupport.ValueStruct newValue = value;
			if(element is TimeEditTechnologyElement) {
				newValue.ValueAsString = (element as TimeEditTechnologyElement).ConvertDateTimeStringToTimeString(newValue.ValueAsString);
				newValue.ValueAsString = ActionFilters.TextEditActionFilter.GetValueWithSelection(element.WindowHandle, newValue.ValueAsString);
			}
			else if(element is DateEditTechnologyElement) {
				newValue.ValueAsString = (element as DateEditTechnologyElement).ConvertDateTimeStringToDateString(newValue.ValueAsString);
				newValue.ValueAsString = ActionFilters.TextEditActionFilter.GetValueWithSelection(element.WindowHandle, newValue.ValueAsString);
			}
			return newValue;
		}
	}
}
