/*
 * A button inside an auto-hide container, identified only by its name within the container's
 * window. Its rectangle is fetched over IPC by that name.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using IpcClient.TestRemoteObjects;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class AutoHideContainerButtonTechnologyElement : NotControlBasedTechnologyElement {
		public AutoHideContainerButtonTechnologyElement(AutoHideContainerTechnologyElement parent, string name)
			: base(parent) {
			this.nameInternal = name;
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Button;
			}
		}
		public override string ClassName {
			get {
				return "AutoHideContainerButton";
			}
		}
		protected override string GetName() {
			return nameInternal;
		}
		public override string ElementRectangleAsString {
			get {
				// The container's window handle and the button name are enough for the remote side
				// to locate the rectangle.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetAutoHideContainerButtonRectangle(WindowHandle, Name);
			}
		}
		protected override string GetFriendlyName() {
			return Name;
		}
	}
}
