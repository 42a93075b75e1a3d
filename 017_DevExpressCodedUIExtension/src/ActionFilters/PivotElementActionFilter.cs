/*
 * Rewrites drags on pivot grid field headers and field value right edges into value-setting
 * actions. ProcessRule reads the element from the stack top but tests the separately passed
 * lastAction for the drag type, then dispatches on the element's ElementType; other element types
 * and non-drag actions are left unchanged. Each helper pops the drag, waits 100 ms, then pushes a
 * SetValueAction whose Comment names the property it read.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension.ActionFilters {
	class PivotElementActionFilter {
		#region Implementation folder header
		public static void ProcessRule(IUITestActionStack actionStack, UITestAction lastAction) {
			UITechnologyElement element = actionStack.Peek().UIElement;
			// The top action's element must be a pivot grid element, since ElementInfo is read
			// from the cast result directly.
			PivotGridElementBaseTechnologyElement pivotGridElement = element as PivotGridElementBaseTechnologyElement;
			switch (pivotGridElement.ElementInfo.ElementType) {
				case DevExpress.Utils.CodedUISupport.PivotGridElements.FieldHeader:
					if (lastAction is DragAction || lastAction is DragDropAction)
						FieldHeaderDraggingFilter(actionStack, pivotGridElement as PivotFieldHeaderTechnologyElement);
					break;
				case DevExpress.Utils.CodedUISupport.PivotGridElements.FieldValueRightEdge:
					if (lastAction is DragAction || lastAction is DragDropAction)
						FieldValueEdgeDraggingFilter(actionStack, pivotGridElement as PivotFieldValueRightEdgeTechnologyElement);
					break;
			}
		}
		public static void FieldHeaderDraggingFilter(IUITestActionStack actionStack, PivotFieldHeaderTechnologyElement header) {
			actionStack.Pop();
			System.Threading.Thread.Sleep(100);
			SetValueAction setValue = new SetValueAction(header, header.FieldPositionAsString);
			setValue.Comment = "FieldPositionAsString";
			actionStack.Push(setValue);
		}
		public static void FieldValueEdgeDraggingFilter(IUITestActionStack actionStack, PivotFieldValueRightEdgeTechnologyElement edge) {
			actionStack.Pop();
			System.Threading.Thread.Sleep(100);
			// A right-edge drag sets FieldWidth on the edge's parent, not on the edge itself.
			SetValueAction setValue = new SetValueAction(edge.Parent, edge.FieldWidth);
			setValue.Comment = "FieldWidth";
			actionStack.Push(setValue);
		}
		#endregion Implementation folder header
	}
}
