/*
 * Represents an overlay layered window as a leaf element with no children. Hit-testing returns the
 * element itself, its name is its class name, and it reports that it need not be found again. Its
 * top-level element is a new desktop element built from a zero handle.
 */
using System;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class OverlayLayeredWindowTechnologyElement : DXTechnologyElement {
		public OverlayLayeredWindowTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			return this;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			return new UITechnologyElement[0];
		}
		public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.Window; } }
		protected override string GetName() {
			return ClassName;
		}
		protected override string GetFriendlyName() {
			return Name;
		}
		public override bool NeedToBeFoundAgain() {
			return false;
		}
		public override UITechnologyElement TopLevelElement {
			get {
				return new DesktopTechnologyElement(IntPtr.Zero);
			}
			set {
				// The setter still stores the value in the base, but the getter ignores it.
				base.TopLevelElement = value;
			}
		}
	}
}
