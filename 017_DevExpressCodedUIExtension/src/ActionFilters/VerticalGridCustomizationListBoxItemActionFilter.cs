/*
 * Handles recorded actions on an item of a vertical grid's customization list box. On a left
 * button down, it stores the item's parent row in VerticalGridElementActionFilter's static
 * oldParentRowName. On a drag or drag-drop, it climbs to the customization form and, for a
 * category or row header item, resets that filter's static oldRowVisibleIndex to -1 and hands the
 * action to its RowDragFilter. The two filters share state only through those static fields.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters {
	class VerticalGridCustomizationListBoxItemActionFilter {
		#region Implementation folder header
		/// <summary>
		/// Only the top action of the stack is looked at, and both checks are made against it in
		/// turn.
		/// </summary>
		public static void ProcessRule(IUITestActionStack actionStack) {
			if (ActionIdentifier.IsMouseLeftButtonDown(actionStack.Peek())) {
				VerticalGridCustomizationListBoxItemTechnologyElement headerElement = actionStack.Peek().UIElement as VerticalGridCustomizationListBoxItemTechnologyElement;
				VerticalGridElementActionFilter.oldParentRowName = headerElement.ParentRow;
			}
			if (actionStack.Peek() is DragAction || actionStack.Peek() is DragDropAction) {
				RowCustomizationListBoxItemDraggingFilter(actionStack);
			}
		}
		/// <summary>
		/// Pauses 150 ms, then takes the list box item's inner grid element and its element type
		/// from the top action.
		/// </summary>
		public static void RowCustomizationListBoxItemDraggingFilter(IUITestActionStack actionStack) {
			UITestAction action = actionStack.Peek();
			Thread.Sleep(150);
			VerticalGridCustomizationListBoxItemTechnologyElement rowCustomizationListboxItem = (action.UIElement as VerticalGridCustomizationListBoxItemTechnologyElement);
			VerticalGridElementBaseTechnologyElement innerElement = rowCustomizationListboxItem.InnerElement;
			Utils.CodedUISupport.VerticalGridElements type = innerElement.ElementInfo.ElementType;
			VerticalGridCustomizationFormTechnologyElement customizationForm = null;
			// The customization form is taken to be four DXParent steps above the list box item;
			// anything else there gives null and nothing more is done.
			customizationForm = rowCustomizationListboxItem.DXParent.DXParent.DXParent.DXParent as VerticalGridCustomizationFormTechnologyElement;
			if (customizationForm != null) {
				UITechnologyElement verticalGrid = customizationForm.VerticalGrid;
				if (verticalGrid != null) {
					Thread.Sleep(50);
					// Ends the handling when the grid's window no longer maps to a live Windows
					// Forms control.
					if (!Utilities.IsElementAlive(verticalGrid))
						return;
					if (innerElement.ElementInfo.ElementType == Utils.CodedUISupport.VerticalGridElements.RowCategory ||
						innerElement.ElementInfo.ElementType == Utils.CodedUISupport.VerticalGridElements.RowHeader) {
						// Set to -1 before the call, so RowDragFilter does not start from a value
						// an earlier action left in the shared field.
						VerticalGridElementActionFilter.oldRowVisibleIndex = -1;
						VerticalGridElementActionFilter.RowDragFilter(actionStack, innerElement as VerticalGridRowTechnologyElement);
					}
				}
			}
		}
		#endregion Implementation folder header
	}
}
