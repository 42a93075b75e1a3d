/*
 * Handles an image combo box edit with the combo box edit's behavior, unchanged.
 */
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class ImageComboBoxEditTechnologyElement : ComboBoxEditTechnologyElement {
		public ImageComboBoxEditTechnologyElement(System.IntPtr windowHandle)
			: base(windowHandle) {
		}
	}
}
