/*
 * Represents a vertical grid's customization form window and places it in the UI tree directly
 * under its grid. The grid element is found by asking the remote process for the grid's handle. It
 * is resolved in the constructor and again lazily if that failed, and SetParentAndHierarchyLevel
 * uses it to set the parent.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Windows.Forms;

	[ComVisible(true)]
	public class VerticalGridCustomizationFormTechnologyElement : DXTechnologyElement {
		protected VerticalGridTechnologyElement verticalGridControlInternal;
		public VerticalGridCustomizationFormTechnologyElement(IntPtr windowHandle) : base(windowHandle) {
			// Here the remote handle query passes an extra integer array argument, which the lazy
			// lookup in VerticalGrid does not pass. A non-numeric reply makes int.Parse throw.
			IntPtr gridHandle = new IntPtr(int.Parse(IpcConnectionHelper.GetRemoteObject(windowHandle).GetProperty(windowHandle, "Grid.Handle", new int[] { 36, 20 })));
			verticalGridControlInternal = UIElementFactory.GetUIElement(gridHandle) as VerticalGridTechnologyElement;
			classNameInternal = "CustomizationForm";
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.Window; }
		}
		protected override string GetName() {
			return VerticalGrid.Name + "CustomizationForm";
		}
		public virtual VerticalGridTechnologyElement VerticalGrid {
			get {
				// A null result is not cached, so the lookup repeats on each read while the grid
				// cannot be resolved.
				if(verticalGridControlInternal != null) return verticalGridControlInternal;
				IntPtr gridHandle = new IntPtr(int.Parse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetProperty(windowHandleInternal, "Grid.Handle")));
				verticalGridControlInternal = UIElementFactory.GetUIElement(gridHandle) as VerticalGridTechnologyElement;
				return verticalGridControlInternal;
			}
		}
		/// <summary>
		/// When the grid resolves, the form is made its child at hierarchy level 1. Setting
		/// wasParentAsked stops the parent from being computed again. Otherwise the base parent
		/// logic is used.
		/// </summary>
		protected override void SetParentAndHierarchyLevel() {
			VerticalGridTechnologyElement verticalGridControl = VerticalGrid;
			if(verticalGridControl == null) {
				base.SetParentAndHierarchyLevel();
				return;
			}
			parentInternal = verticalGridControl;
			hierarchyLevelInternal = 1;
			wasParentAsked = true;
		}
	}
}
