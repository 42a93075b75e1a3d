/*
 * Replaces a recorded left mouse-down at the top of the action stack with a freshly built left
 * mouse-down aimed at the same UI element.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters {
	class NavBarControlActionFilter {
		#region Implementation folder header
		public static void ProcessRule(IUITestActionStack actionStack) {
			MouseAction lastAction = actionStack.Peek() as MouseAction;
			if (lastAction != null && lastAction.MouseButton == System.Windows.Forms.MouseButtons.Left &&
				lastAction.ActionType == MouseActionType.MouseDown) {
				actionStack.Pop();
				// Only UIElement is copied from the recorded action; its other settings are not
				// carried over.
				MouseAction mouseAction = new MouseAction(System.Windows.Forms.MouseButtons.Left, MouseActionType.MouseDown);
				mouseAction.UIElement = lastAction.UIElement;
				actionStack.Push(mouseAction);
			}
		}
		#endregion Implementation folder header
	}
}
