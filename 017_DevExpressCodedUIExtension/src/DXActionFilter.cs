/*
 * A recording filter that runs in the PostGeneral category on each recorded action and rewrites
 * the stack for DX elements. It first lets PreviousActionManager handle the action below the top.
 * Next it routes actions inside a filter control to that control's filter, and otherwise it hands
 * the top action to LastActionManager. For actions on other elements it only corrects recent
 * set-value actions, and only if the observer already exists; true means the action was handled
 * here.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;
namespace DevExpress.CodedUIExtension {
	internal class DXActionFilter : UITestActionFilter {
		protected string filterName = "DXActionFilter";
		public override bool ApplyTimeout { get { return true; } }
		public override UITestActionFilterCategory Category { get { return UITestActionFilterCategory.PostGeneral; } }
		public override bool Enabled { get { return true; } }
		public override UITestActionFilterType FilterType { get { return UITestActionFilterType.Unary; } }
		public override string Group { get { return string.Empty; } }
		public override string Name { get { return this.filterName; } }
		/// <summary>
		/// These shared caches are created on the first DX action; this method never clears them.
		/// </summary>
		internal static System.Collections.Generic.Dictionary<UITechnologyElement, string> editorsValues;
		internal static System.Collections.Generic.Dictionary<UITechnologyElement, string> editorsAdditionalInfo;
		public override bool ProcessRule(IUITestActionStack actionStack) {
			// Peek(1) is the action just below the top, so this path needs at least two actions on
			// the stack.
			if(actionStack.Count > 1 && (actionStack.Peek(1).UIElement as UITechnologyElement) is DXTechnologyElement && ActionFilters.PreviousActionManager.ProcessRule(actionStack, actionStack.Peek(1))) {
				EditValueChangedEventObserver.Observer.CorrectRecentSetValueActions(actionStack);
				return true;
			}
			if((actionStack.Peek().UIElement as UITechnologyElement) is DXTechnologyElement) {
				// Only when GetDXControlNumber gives 0 for the window does it search up to seven
				// DXParent levels for a filter control.
				if(Utilities.GetDXControlNumber(actionStack.Peek().UIElement.WindowHandle) == 0 && ElementIdentifier.IfIsFilterControlDescendantProcessAction(actionStack, 7)) {
					EditValueChangedEventObserver.Observer.CorrectRecentSetValueActions(actionStack);
					return true;
				}
				if(editorsValues == null) {
					editorsValues = new System.Collections.Generic.Dictionary<UITechnologyElement, string>();
				}
				if(editorsAdditionalInfo == null) {
					editorsAdditionalInfo = new System.Collections.Generic.Dictionary<UITechnologyElement, string>();
				}
				UITestAction action = actionStack.Peek();
				return ActionFilters.LastActionManager.ProcessRule(actionStack, action);
			}
			else {
				// Initialized is checked rather than Observer, because reading Observer would
				// create the observer.
				if(EditValueChangedEventObserver.Initialized) {
					EditValueChangedEventObserver.Observer.CorrectRecentSetValueActions(actionStack);
				}
			}
			return false;
		}
	}
}
