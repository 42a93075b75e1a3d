/*
 * Treats a font edit exactly as a combo box edit and adds no behavior of its own.
 */
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class FontEditTechnologyElement : ComboBoxEditTechnologyElement {
		public FontEditTechnologyElement(System.IntPtr windowHandle)
			: base(windowHandle) {
		}
	}
}
