/*
 * When the newest recorded action is a drag or drag-drop on a nav bar splitter, swaps it for a
 * value-setting action that stores the nav bar's NavigationPaneMaxVisibleGroups as read after the
 * drag.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters {
	class NavBarSplitterActionFilter {
		#region Implementation folder header
		public static void ProcessRule(IUITestActionStack actionStack) {
			if (actionStack.Peek() is InputAction) {
				InputAction inputAction = actionStack.Peek() as InputAction;
				if (inputAction is DragDropAction || inputAction is DragAction) {
					actionStack.Pop();
					DXTechnologyElement splitter = inputAction.UIElement as DXTechnologyElement;
					NavBarControlTechnologyElement navBar = splitter.DXParent as NavBarControlTechnologyElement;
					object maxVisibleGroups = navBar.NavigationPaneMaxVisibleGroups;
					// The value is set on the splitter's parent nav bar, not on the splitter, and
					// the Comment names the property being set.
					SetValueAction setValueAction = new SetValueAction(splitter.DXParent, maxVisibleGroups);
					setValueAction.Comment = "NavigationPaneMaxVisibleGroups";
					actionStack.Push(setValueAction);
				}
			}
		}
		#endregion Implementation folder header
	}
}
