/*
 * Turns a drag of a pivot customization list item into a value-setting action that records the
 * field's resulting position, finding the owning pivot grid through the item's PivotHandle. If the
 * item is gone or no pivot grid is found, the drag stays as recorded.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Threading;

namespace DevExpress.CodedUIExtension.ActionFilters {
	class PivotCustomizationListBoxItemActionFilter {
		#region Implementation folder header
		public static void ProcessRule(IUITestActionStack actionStack) {
			UITestAction action = actionStack.Peek();
			if (action is DragAction || action is DragDropAction) {
				PivotCustomizationListBoxItemTechnologyElement element = action.UIElement as PivotCustomizationListBoxItemTechnologyElement;
				Thread.Sleep(100);
				if (Utilities.IsElementAlive(element)) {
					PivotGridControlTechnologyElement pivot = UIElementFactory.GetUIElement(element.PivotHandle) as PivotGridControlTechnologyElement;
					if (pivot != null) {
						actionStack.Pop();
						// A header element is built from the pivot grid and the item's name only
						// to read FieldPositionAsString; the SetValueAction still targets the list
						// item.
						PivotFieldHeaderTechnologyElement dummy = new PivotFieldHeaderTechnologyElement(pivot, element.Name);
						SetValueAction setValue = new SetValueAction(element, dummy.FieldPositionAsString);
						setValue.Comment = "FieldPositionAsString";
						actionStack.Push(setValue);
					}
				}
			}
		}
		#endregion Implementation folder header
	}
}
