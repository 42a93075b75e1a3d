/*
 * Exposes the drop-down arrow of a bar item link as a separate button element. It takes its name
 * and its coordinate conversion from the parent link, and it asks the remote process for the
 * arrow's rectangle by that name.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class BarItemOpenArrowTechnologyElement : NotControlBasedTechnologyElement {
		protected BarItemLinkTechnologyElement barItemLinkInternal;
		public BarItemOpenArrowTechnologyElement(BarItemLinkTechnologyElement parent) : base(parent) {
			barItemLinkInternal = parent;
		} 
		public BarItemLinkTechnologyElement BarItemLink { 
			get {
				return barItemLinkInternal; 
			}
		}
		public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.Button; } }
		public override string ClassName { get { return "BarItemOpenArrow"; } }
		protected override string GetName() {
			return BarItemLink.Name;
		}
		public override string ElementRectangleAsString {
			// Queried over IPC on every read, using this element's window handle and the link's
			// name, so the rectangle follows the current layout.
			get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetBarItemOpenArrowRectangle(WindowHandle, Name); }
		}
		/// <summary>
		/// The conversion is delegated to the link so that the arrow and its link share the same
		/// origin.
		/// </summary>
		public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
			BarItemLink.GetBoundingRectangleFromRelativeRectangleAsString(elementRectangleAsString, out left, out top, out width, out height);
		}
		protected override string GetFriendlyName() {
			return ClassName;
		}
	}
}
