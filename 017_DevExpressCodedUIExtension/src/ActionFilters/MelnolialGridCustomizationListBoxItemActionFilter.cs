using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters {
	class MelnolialGridCustomizationListBoxItemActionFilter {
		#region Implementation folder header
		public static void ProcessRule(IUITestActionStack actionStack) {
			// On mouse-down the parent row is remembered for MelnolialGridElementActionFilter, so a
			// later drag can compare against it.
			if (ActionIdentifier.IsMouseLeftButtonDown(actionStack.Peek())) {
				MelnolialGridCustomizationListBoxItemTechnologyElement headerElement = actionStack.Peek().UIElement as MelnolialGridCustomizationListBoxItemTechnologyElement;
				MelnolialGridElementActionFilter.oldParentRowName = headerElement.ParentRow;
			}
			if (actionStack.Peek() is DragAction || actionStack.Peek() is DragDropAction) {
				RowCustomizationListBoxItemDraggingFilter(actionStack);
			}
		}
		public static void RowCustomizationListBoxItemDraggingFilter(IUITestActionStack actionStack) {
			UITestAction action = actionStack.Peek();
			// Longer pause than the other filters before the grid state is read.
			Thread.Sleep(150);
			MelnolialGridCustomizationListBoxItemTechnologyElement rowCustomizationListboxItem = (action.UIElement as MelnolialGridCustomizationListBoxItemTechnologyElement);
			MelnolialGridElementBaseTechnologyElement innerElement = rowCustomizationListboxItem.InnerElement;
			Utils.CodedUISupport.MelnolialGridElements type = innerElement.ElementInfo.ElementType;
			MelnolialGridCustomizationFormTechnologyElement customizationForm = null;
			// The customization form is expected four DXParent levels above the list item; any
			// other nesting gives null and nothing is rewritten.
			customizationForm = rowCustomizationListboxItem.DXParent.DXParent.DXParent.DXParent as MelnolialGridCustomizationFormTechnologyElement;
			if (customizationForm != null) {
				UITechnologyElement melnolialGrid = customizationForm.MelnolialGrid;
				if (melnolialGrid != null) {
					Thread.Sleep(50);
					if (!Utilities.IsElementAlive(melnolialGrid))
						return;
					if (innerElement.ElementInfo.ElementType == Utils.CodedUISupport.MelnolialGridElements.RowCategory ||
						innerElement.ElementInfo.ElementType == Utils.CodedUISupport.MelnolialGridElements.RowHeader) {
						// Resets the old visible index to -1, since a row from the customization
						// list had no place in the grid before the drag.
						MelnolialGridElementActionFilter.oldRowVisibleIndex = -1;
						MelnolialGridElementActionFilter.RowDragFilter(actionStack, innerElement as MelnolialGridRowTechnologyElement);
					}
				}
			}
		}
		#endregion Implementation folder header
	}
}
