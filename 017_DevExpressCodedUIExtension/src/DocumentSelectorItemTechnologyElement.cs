/*
 * Represents one entry of the document selector shown in an adorner layered window, as an element
 * with no window of its own. Its name is the entry text. Its position is requested from the window
 * of its parent's parent and then offset from that element's bounds.
 */
namespace DevExpress.CodedUIExtension {
	using Microsoft.VisualStudio.TestTools.UITesting;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using System.Windows.Forms;
	using System.Drawing;
	using DevExpress.Utils.Design;
	using DevExpress.Utils.Internal;
	using DevExpress.Utils;
	using System.Runtime.Remoting;
	using DevExpress.Utils.CodedUISupport;
	using DevExpress.Utils.CodedUISupport.IPC;
	using System.Runtime.InteropServices;

	[ComVisible(true)]
	public class DocumentSelectorItemTechnologyElement : NotControlBasedTechnologyElement {
		public DocumentSelectorItemTechnologyElement(AdornerLayeredWindowTechnologyElement parent, string text)
			: base(parent) {
			this.nameInternal = text;
		}
		// ControlType
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.TabPage;
			}
		}
		// ClassName
		public override string ClassName {
			get {
				return "DocumentSelectorItem";
			}
		}
		protected override string GetFriendlyName() {
			return this.Name;
		}
		public override string ElementRectangleAsString {
			get {
				return IpcConnectionHelper.GetRemoteObject(this.DXParent.Parent.WindowHandle).BarsMethods.GetDocumentSelectorItemRectangle(this.DXParent.Parent.WindowHandle, this.Name);
			}
		}
		/// <summary>
		/// Starts from the grandparent's screen bounds. When a relative rectangle is given, it
		/// shifts by that rectangle's left and top and takes its size: bounds at (100, 200) with
		/// relative (10, 5, 50, 20) give (110, 205, 50, 20). A null string leaves the grandparent's
		/// own bounds.
		/// </summary>
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			DXParent.Parent.GetBoundingRectangle(out left, out top, out width, out height);
			if(elementRectangleAsString == null) return;
			Rectangle relativeRectangle = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
			left += relativeRectangle.Left;
			top += relativeRectangle.Top;
			width = relativeRectangle.Width;
			height = relativeRectangle.Height;
		}
	}
}
