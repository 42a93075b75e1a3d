namespace DevExpress.CodedUIExtension {
	using System;
	using System.Runtime.InteropServices;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Windows.Forms;

	[ComVisible(true)]
	public class MelnolialGridCustomizationFormTechnologyElement : DXTechnologyElement {
		protected MelnolialGridTechnologyElement melnolialGridControlInternal;
		public MelnolialGridCustomizationFormTechnologyElement(IntPtr windowHandle) : base(windowHandle) {
			// The two extra integers are passed through to the remote lookup as given; the lazy
			// fallback in MelnolialGrid omits them.
			IntPtr gridHandle = new IntPtr(int.Parse(IpcConnectionHelper.GetRemoteObject(windowHandle).GetProperty(windowHandle, "Grid.Handle", new int[] { 36, 20 })));
			melnolialGridControlInternal = UIElementFactory.GetUIElement(gridHandle) as MelnolialGridTechnologyElement;
			classNameInternal = "CustomizationForm";
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.Window; }
		}
		protected override string GetName() {
			return MelnolialGrid.Name + "CustomizationForm";
		}
		public virtual MelnolialGridTechnologyElement MelnolialGrid {
			get {
				if(melnolialGridControlInternal != null) return melnolialGridControlInternal;
				IntPtr gridHandle = new IntPtr(int.Parse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetProperty(windowHandleInternal, "Grid.Handle")));
				melnolialGridControlInternal = UIElementFactory.GetUIElement(gridHandle) as MelnolialGridTechnologyElement;
				return melnolialGridControlInternal;
			}
		}
		/// <summary>
		/// Places the form directly under its grid at level 1 so recordings stay tied to the grid;
		/// with no grid found the default window hierarchy is used.
		/// </summary>
		protected override void SetParentAndHierarchyLevel() {
			MelnolialGridTechnologyElement melnolialGridControl = MelnolialGrid;
			if(melnolialGridControl == null) {
				base.SetParentAndHierarchyLevel();
				return;
			}
			parentInternal = melnolialGridControl;
			hierarchyLevelInternal = 1;
			wasParentAsked = true;
		}
	}
}
