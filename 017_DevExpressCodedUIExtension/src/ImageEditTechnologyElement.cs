/*
 * Exposes an image edit as a popup edit with no readable text, selection or Value. Asking
 * GetPropertyValue for any of these throws NotSupportedException.
 */
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class ImageEditTechnologyElement : PopupBaseEditTechnologyElement {
		public ImageEditTechnologyElement(System.IntPtr windowHandle)
			: base(windowHandle) {
		}

		public override object GetPropertyValue(string propertyName) {
			if (propertyName == "Text" ||
				propertyName == "SelectionStart" ||
				propertyName == "SelectionLength" ||
				propertyName == "Value")
				throw new System.NotSupportedException();
			return base.GetPropertyValue(propertyName);
		}
	}
}
