/*
 * Classifies recorded UI test actions by type, mouse button and action type, so the action filters
 * can decide whether to rewrite the action stack. Each method is a static predicate that looks at
 * one action, or two for AreActionsOnSameElement, and changes nothing. Actions of any other type
 * give false. IsTextEditChangeValueAction builds on the combined drag, click and wheel predicate.
 */
namespace DevExpress.CodedUIExtension.ActionFilters {
	using System.Windows.Forms;
	using Microsoft.VisualStudio.TestTools.UITest.Common;
	using DragAction = Microsoft.VisualStudio.TestTools.UITest.Common.DragAction;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	class ActionIdentifier {
		/// <summary>
		/// Matches a click or double-click of any mouse button. IsMouseLeftClickOrDoubleClickAction
		/// is the form that accepts only the left button.
		/// </summary>
		public static bool IsMouseClickOrDoubleClick(UITestAction action) {
			if(action is MouseAction) {
				if((action as MouseAction).ActionType == MouseActionType.MouseClick || (action as MouseAction).ActionType == MouseActionType.MouseDoubleClick) {
					return true;
				}
			}
			return false;
		}
		/// <summary>
		/// Typed keys count as a change to an editor's value. So does any action that
		/// IsMouseLeftDragActionClickOrDoubleClickOrWheelRotate accepts.
		/// </summary>
		public static bool IsTextEditChangeValueAction(UITestAction lastAction) {
			if(lastAction is SendKeysAction) {
				return true;
			}
			if(IsMouseLeftDragActionClickOrDoubleClickOrWheelRotate(lastAction)) {
				return true;
			}
			return false;
		}
		public static bool IsMouseLeftButtonDown(UITestAction lastAction) {
			if(lastAction is MouseAction && (lastAction as MouseAction).ActionType == MouseActionType.ButtonDown &&
				(lastAction as MouseAction).MouseButton == MouseButtons.Left) {
				return true;
			}
			else
				return false;
		}		
		public static bool IsMouseLeftClick(UITestAction lastAction) {
			if(lastAction is MouseAction && (lastAction as MouseAction).ActionType == MouseActionType.MouseClick &&
				(lastAction as MouseAction).MouseButton == MouseButtons.Left) {
				return true;
			}
			else
				return false;
		}
		/// <summary>
		/// Left-button drags and drag-drops are checked first. For plain mouse actions, a wheel
		/// rotation qualifies with any button, but clicks and double-clicks need the left button. A
		/// right-button click, for example, returns false.
		/// </summary>
		public static bool IsMouseLeftDragActionClickOrDoubleClickOrWheelRotate(UITestAction lastAction) {
			if(lastAction is DragAction && (lastAction as DragAction).MouseButton == MouseButtons.Left ||
				lastAction is DragDropAction && (lastAction as DragDropAction).MouseButton == MouseButtons.Left) {
				return true;
			}
			else if(lastAction is MouseAction) {
				if((lastAction as MouseAction).ActionType == MouseActionType.WheelRotate) {
					return true;
				}
				else if((lastAction as MouseAction).MouseButton == MouseButtons.Left && 
					((lastAction as MouseAction).ActionType == MouseActionType.MouseClick ||
					(lastAction as MouseAction).ActionType == MouseActionType.MouseDoubleClick)) {
					return true;
				}
			}
			return false;
		}
		public static bool IsMouseLeftClickOrDoubleClickAction(UITestAction action) {
			if(action is MouseAction && (action as MouseAction).MouseButton == MouseButtons.Left &&
				((action as MouseAction).ActionType == MouseActionType.MouseClick || (action as MouseAction).ActionType == MouseActionType.MouseDoubleClick)) {
				return true;
			}
			return false;
		}
		public static bool IsMouseLeftDoubleClickAction(UITestAction action) {
			return action is MouseAction && (action as MouseAction).MouseButton == MouseButtons.Left && (action as MouseAction).ActionType == MouseActionType.MouseDoubleClick; 
		}
		public static bool IsMouseRightDoubleClickAction(UITestAction action) {
			return action is MouseAction && (action as MouseAction).MouseButton == MouseButtons.Right && (action as MouseAction).ActionType == MouseActionType.MouseDoubleClick;
		}
		/// <summary>
		/// Accepts the left button only, so a right-button ButtonDown gives false here but true in
		/// IsMouseDragOrButtonDown.
		/// </summary>
		public static bool IsMouseLeftDragOrButtonDown(UITestAction action) {
			if(action is MouseAction && (action as MouseAction).MouseButton == MouseButtons.Left &&
				((action as MouseAction).ActionType == MouseActionType.ButtonDown || (action as MouseAction).ActionType == MouseActionType.MouseDrag)) {
				return true;
			}
			return false;
		}
		//a copy of already specified IsMouseLeftDragOrButtonDown method that won't filter Button Click action
		public static bool IsMouseDragOrButtonDown(UITestAction action) {
			if(action is MouseAction && ((action as MouseAction).ActionType == MouseActionType.ButtonDown || (action as MouseAction).ActionType == MouseActionType.MouseDrag)) {
				return true;
			}
			return false;
		}		
		/// <summary>
		/// Both actions need an element, and the two elements must share both name and window
		/// handle. A null element on either side gives false.
		/// </summary>
		public static bool AreActionsOnSameElement(UITestAction action1, UITestAction action2) {
			if(action1.UIElement != null && action2.UIElement != null && action1.UIElement.Name == action2.UIElement.Name &&
				action1.UIElement.WindowHandle == action2.UIElement.WindowHandle) {
				return true;
			}
			return false;
		}
		/// <summary>
		/// Same test as the drag part of IsMouseLeftDragActionClickOrDoubleClickOrWheelRotate,
		/// without the click and wheel cases.
		/// </summary>
		public static bool IsLeftButtonDragOrDragDropAction(UITestAction action) {
			if(action is DragAction) {
				if((action as DragAction).MouseButton == MouseButtons.Left)
					return true;
			}
			else if(action is DragDropAction) {
				if((action as DragDropAction).MouseButton == MouseButtons.Left)
					return true;
			}
			return false;
		}
	}
}
