/*
 * The drag border of a bar control, treated as a separator-like element with no window of its own.
 * Its class name equals its control type, and it takes its name from the parent bar.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class BarDragBorderTechnologyElement : NotControlBasedTechnologyElement {
		public BarDragBorderTechnologyElement(CustomLinksControlTechnologyElement parent)
			: base(parent) {
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.DragBorder;
			}
		}
		public override string ClassName {
			get {
				return ControlTypeName;
			}
		}
		protected override string GetName() {
			// The name is borrowed from the parent bar.
			return Parent.Name;
		}
		public override string ElementRectangleAsString {
			get {
				// The rectangle is the parent window's "ViewInfo.DragBorder" property, read
				// remotely as a string.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "ViewInfo.DragBorder");
			}
		}
		protected override string GetFriendlyName() {
			return Name;
		}
	}
}
