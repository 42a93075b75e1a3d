/*
 * Rewrites recorded tree list actions into value-setting actions that store the property the
 * gesture changed. ProcessRule picks a filter by the concrete type of the top action's element,
 * testing the header edge type before the plain header type; elements of any other type are left
 * alone. Drags on a column header, a header edge or a row indicator edge record VisibleIndex,
 * Width or Height, while a left click on a node button or check box records the node's Expanded or
 * Checked state. Each filter waits 50 ms, then replaces the action only if its target element is
 * still alive.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Threading;

namespace DevExpress.CodedUIExtension.ActionFilters {
	class TreeListElementActionFilter {
		#region Implementation folder header
		public static void ProcessRule(IUITestActionStack actionStack) {
			UITechnologyElement element = actionStack.Peek().UIElement;
			TreeListElementBaseTechnologyElement treeListElement = element as TreeListElementBaseTechnologyElement;
			if (treeListElement is TreeListColumnHeaderEdgeTechnologyElement)
				ColumnHeaderEdgeFilter(actionStack, treeListElement as TreeListColumnHeaderEdgeTechnologyElement);
			else if (treeListElement is TreeListColumnHeaderTechnologyElement)
				ColumnHeaderFilter(actionStack, treeListElement as TreeListColumnHeaderTechnologyElement);
			else if (treeListElement is TreeListNodeButtonTechnologyElement)
				NodeButtonFilter(actionStack, treeListElement as TreeListNodeButtonTechnologyElement);
			else if (treeListElement is TreeListNodeCheckBoxTechnologyElement)
				NodeCheckBoxFilter(actionStack, treeListElement as TreeListNodeCheckBoxTechnologyElement);
			else if (treeListElement is TreeListRowIndicatorEdgeTechnologyElement)
				RowIndicatorEdgeFilter(actionStack, treeListElement as TreeListRowIndicatorEdgeTechnologyElement);
		}
		public static void ColumnHeaderFilter(IUITestActionStack actionStack, TreeListColumnHeaderTechnologyElement header) {
			if (actionStack.Peek() is DragAction || actionStack.Peek() is DragDropAction) {
				Thread.Sleep(50);
				// If the header is not alive, the recorded drag remains on the stack unchanged.
				if (Utilities.IsElementAlive(header)) {
					actionStack.Pop();
					SetValueAction setValueAction = new SetValueAction(header, header.VisibleIndex);
					setValueAction.Comment = "VisibleIndex";
					actionStack.Push(setValueAction);
				}
			}
		}
		public static void ColumnHeaderEdgeFilter(IUITestActionStack actionStack, TreeListColumnHeaderEdgeTechnologyElement edge) {
			if (actionStack.Peek() is DragAction || actionStack.Peek() is DragDropAction) {
				Thread.Sleep(50);
				// The edge's parent header is both the liveness target and the element whose Width
				// is recorded.
				TreeListColumnHeaderTechnologyElement header = edge.Parent as TreeListColumnHeaderTechnologyElement;
				if (Utilities.IsElementAlive(header)) {
					actionStack.Pop();
					SetValueAction setValueAction = new SetValueAction(header, header.Width);
					setValueAction.Comment = "Width";
					actionStack.Push(setValueAction);
				}
			}
		}
		public static void RowIndicatorEdgeFilter(IUITestActionStack actionStack, TreeListRowIndicatorEdgeTechnologyElement edge) {
			if (actionStack.Peek() is DragAction || actionStack.Peek() is DragDropAction) {
				Thread.Sleep(50);
				// Likewise the row indicator edge maps to its parent node, whose Height is
				// recorded.
				TreeListNodeTechnologyElement row = edge.Parent as TreeListNodeTechnologyElement;
				if (Utilities.IsElementAlive(row)) {
					actionStack.Pop();
					SetValueAction setValueAction = new SetValueAction(row, row.Height);
					setValueAction.Comment = "Height";
					actionStack.Push(setValueAction);
				}
			}
		}
		public static void NodeButtonFilter(IUITestActionStack actionStack, TreeListNodeButtonTechnologyElement button) {
			// Clicks, not drags, trigger this filter and the check box one;
			// ActionIdentifier.IsMouseLeftClick decides what counts as a click.
			if (ActionIdentifier.IsMouseLeftClick(actionStack.Peek())) {
				Thread.Sleep(50);
				TreeListNodeTechnologyElement row = button.Parent as TreeListNodeTechnologyElement;
				if (Utilities.IsElementAlive(row)) {
					actionStack.Pop();
					// Expanded is read after the 50 ms pause and set on the parent node, not on
					// the button.
					SetValueAction setValueAction = new SetValueAction(row, row.Expanded);
					setValueAction.Comment = "Expanded";
					actionStack.Push(setValueAction);
				}
			}
		}
		public static void NodeCheckBoxFilter(IUITestActionStack actionStack, TreeListNodeCheckBoxTechnologyElement checkBox) {
			if (ActionIdentifier.IsMouseLeftClick(actionStack.Peek())) {
				Thread.Sleep(50);
				TreeListNodeTechnologyElement row = checkBox.Parent as TreeListNodeTechnologyElement;
				if (Utilities.IsElementAlive(row)) {
					actionStack.Pop();
					SetValueAction setValueAction = new SetValueAction(row, row.Checked);
					setValueAction.Comment = "Checked";
					actionStack.Push(setValueAction);
				}
			}
		}
		#endregion Implementation folder header
	}
}
