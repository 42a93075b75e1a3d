/*
 * Rewrites recorded actions on form elements, switching on the element type of the top action. A
 * left-button drag of a form caption becomes a docking action for an MDI document. Clicks on a bar
 * control inside a floating document form are handled like bar button clicks. Single clicks there
 * are tagged and resolved later by ProcessDelayedClick.
 */
namespace DevExpress.CodedUIExtension.ActionFilters {
    using System;
    using System.Threading;
    using Microsoft.VisualStudio.TestTools.UITest.Extension;
    using Microsoft.VisualStudio.TestTools.UITest.Common;
    using DevExpress.Utils.CodedUISupport;

	class XtraFormElementsActionFilter {
		public static void ProcessRule(IUITestActionStack actionStack) {
			UITestAction lastAction = actionStack.Peek();
			FormElementTechnologyElement formElement = lastAction.UIElement as FormElementTechnologyElement;
			switch(formElement.ElementInfo.ElementType) {
				case FormElements.FormCaption:
					if(ActionIdentifier.IsLeftButtonDragOrDragDropAction(lastAction))
						FormCaptionDragFilter(formElement, actionStack);
					break;
				case FormElements.BarControl:
					if((lastAction.UIElement as FormElementTechnologyElement).DXParent is FloatDocumentFormTechnologyElement) {
						FloatDocumentFormButtonItemFilter(actionStack, lastAction);
					}
					break;
			}
		}
		public static void FloatDocumentFormButtonItemFilter(IUITestActionStack actionStack, UITestAction lastAction) {
			if(ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(lastAction)) {
				if((lastAction as MouseAction).ActionType == MouseActionType.MouseClick) {
					lastAction.Tags.Add("DelayedButtonClick", null);
				}
				else {
					actionStack.Pop();
					SetValueAction performClickAction = new SetValueAction(lastAction.UIElement, "PerformClick");
					performClickAction.Comment = "PerformClick";
					actionStack.Push(performClickAction);
				}
			}
		}
		public static void FormCaptionDragFilter(FormElementTechnologyElement element, IUITestActionStack actionStack) {
			DockingFormTechnologyElement mdiFormCaptionElement = element.Parent as DockingFormTechnologyElement;
			if(mdiFormCaptionElement != null) {
				// The drag is popped before any other check. If the element is not a Document, or
				// the document is floating, nothing replaces it. The 200 ms pause comes before the
				// remote dock info query.
				actionStack.Pop();
				Thread.Sleep(200);
				if(mdiFormCaptionElement.DocumentInfo.ElementType == MdiClientElementType.Document) {
					MdiClientDocumentDockInfo dockInfo = IpcConnectionHelper.GetRemoteObject(new IntPtr(mdiFormCaptionElement.DocumentInfo.MdiClientHandle))
						.BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(mdiFormCaptionElement.DocumentInfo.MdiClientHandle), mdiFormCaptionElement.DocumentInfo);
					if(!dockInfo.IsFloating)
						MdiClientElementsActionFilter.PushDockingAction(dockInfo, element, actionStack);
				}
			}
		}
		/// <summary>
		/// Same flow as the bar item version, except that a form element below the newest action is
		/// the one turned into PerformClick.
		/// </summary>
		public static void ProcessDelayedClick(IUITestActionStack actionStack) {
			UITestAction lastAction = actionStack.Peek();
			if(!ActionIdentifier.IsMouseDragOrButtonDown(lastAction)) {
				actionStack.Pop();
				UITestAction previousAction = actionStack.Pop();
				if(previousAction.UIElement is FormElementTechnologyElement) {
					SetValueAction action = new SetValueAction(previousAction.UIElement, "PerformClick");
					action.Comment = "PerformClick";
					actionStack.Push(action);
					actionStack.Push(lastAction);
				}
				else {
					actionStack.Push(previousAction);
					actionStack.Push(lastAction);
				}
			}
		}
	}
}
