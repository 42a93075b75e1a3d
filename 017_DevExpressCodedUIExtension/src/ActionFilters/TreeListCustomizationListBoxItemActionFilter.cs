/*
 * Replaces a drag of a tree list customization list item with a value-setting action holding the
 * column's VisibleIndex after the drag. After a 100 ms pause and a liveness check, the index is
 * fetched through IpcConnectionHelper's remote object by describing a column header with the
 * item's name.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Threading;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.ActionFilters {
	class TreeListCustomizationListBoxItemActionFilter {
		#region Implementation folder header
		public static void ProcessRule(IUITestActionStack actionStack) {
			UITestAction action = actionStack.Peek();
			if (action is DragAction || action is DragDropAction) {
				TreeListCustomizationListBoxItemTechnologyElement element = (action.UIElement as TreeListCustomizationListBoxItemTechnologyElement);
				Thread.Sleep(100);
				if (Utilities.IsElementAlive(element)) {
					actionStack.Pop();
					TreeListElementInfo info = new TreeListElementInfo();
					info.ElementType = TreeListElements.ColumnHeader;
					info.ColumnName = element.Name;
					TreeListElementVariableInfo variableInfo = IpcConnectionHelper.GetRemoteObject(element.TreeListHandle).TreeListMethods.GetTreeListElementVariableInfo(element.TreeListHandle, info);
					// If the item is no longer alive, nothing is popped and the drag stays as
					// recorded; otherwise the value is set on the list item itself.
					SetValueAction setValueAction = new SetValueAction(element, variableInfo.VisibleIndex);
					setValueAction.Comment = "VisibleIndex";
					actionStack.Push(setValueAction);
				}
			}
		}
		#endregion Implementation folder header
	}
}
