/*
 * Converts a left mouse-down or drag-drop on a print control margin into a value-setting action on
 * the owning print view control, holding the current value of whichever margin was moved. The
 * margin's SideMargin string picks both the property that is read and the Comment text.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Windows.Forms;
using DevExpress.XtraPrinting;

namespace DevExpress.CodedUIExtension.ActionFilters {
	class PrintControlMarginActionFilter {
		#region Implementation folder header
		public static void ProcessRule(IUITestActionStack actionStack) {
			UITestAction lastAction = actionStack.Peek();
			// Any other action is left as recorded.
			if (lastAction != null && (lastAction is DragDropAction || (lastAction is MouseAction && ((lastAction as MouseAction).MouseButton == MouseButtons.Left) && ((lastAction as MouseAction).ActionType == MouseActionType.MouseDown)))) {
				actionStack.Pop();
				PrintControlMarginTechnologyElement margin = lastAction.UIElement as PrintControlMarginTechnologyElement;
				PrintViewControlTechnologyElement pivot = ((lastAction.UIElement) as PrintControlMarginTechnologyElement).DXParent as PrintViewControlTechnologyElement;
				object marginValue = null;
				string commentString = string.Empty;
				// Only "Left", "Right", "Top" and "Bottom" match; any other side leaves the value
				// null and the comment empty, yet the recorded action is still replaced.
				switch (margin.SideMargin) {
					case "Left":
						marginValue = pivot.LeftMargin;
						commentString = "LeftMargin";
						break;
					case "Right":
						marginValue = pivot.RightMargin;
						commentString = "RightMargin";
						break;
					case "Top":
						marginValue = pivot.TopMargin;
						commentString = "TopMargin";
						break;
					case "Bottom":
						marginValue = pivot.BottomMargin;
						commentString = "BottomMargin";
						break;
				}
				SetValueAction setValueAction = new SetValueAction(pivot, marginValue);
				setValueAction.Comment = commentString;
				actionStack.Push(setValueAction);
			}
		}
		#endregion Implementation folder header
	}
}
