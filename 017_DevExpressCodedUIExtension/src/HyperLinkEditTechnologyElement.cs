/*
 * Handles a hyperlink edit as a button edit whose only change is to report the hyperlink control
 * type.
 */
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class HyperLinkEditTechnologyElement : ButtonEditTechnologyElement {
		public HyperLinkEditTechnologyElement(System.IntPtr windowHandle)
			: base(windowHandle) {
		}

		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.Hyperlink; }
		}
	}
}
