/*
 * Exposes a color edit as a popup edit whose selection start and length queries throw
 * NotSupportedException. All other property names go to the base.
 */
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class ColorEditTechnologyElement : PopupBaseEditTechnologyElement {
		public ColorEditTechnologyElement(System.IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.ColorEdit; }
		}
		public override object GetPropertyValue(string propertyName) {
			if (propertyName == "SelectionStart" ||
				propertyName == "SelectionLength")
				throw new System.NotSupportedException();
			return base.GetPropertyValue(propertyName);
		}
	}
}
