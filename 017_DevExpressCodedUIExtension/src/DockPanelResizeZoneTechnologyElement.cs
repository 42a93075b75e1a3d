/*
 * A resize zone on one side of a dock panel, shown as a Separator element without its own window.
 * It is named by the zone side taken from the element info. Its rectangle is fetched over IPC
 * using that info.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using IpcClient.TestRemoteObjects;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class DockPanelResizeZoneTechnologyElement : NotControlBasedTechnologyElement {
		/// <summary>
		/// Remote description of the zone; ResizeZoneSide supplies the name and the whole object
		/// locates the rectangle.
		/// </summary>
		public DockPanelElementInfo ElementInfo;
		public DockPanelResizeZoneTechnologyElement(DockPanelTechnologyElement parent, DockPanelElementInfo elementInfo)
			: base(parent) {
			ElementInfo = elementInfo;
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Separator;
			}
		}
		public override string ClassName {
			get {
				return "DockPanelResizeZone";
			}
		}
		protected override string GetName() {
			return ElementInfo.ResizeZoneSide;
		}
		public override string ElementRectangleAsString {
			get {
				// The same remote rectangle call used for dock panel buttons receives this zone's
				// element info.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetDockPanelButtonRectangle(WindowHandle, ElementInfo);
			}
		}
		protected override string GetFriendlyName() {
			return Name;
		}
	}
}
