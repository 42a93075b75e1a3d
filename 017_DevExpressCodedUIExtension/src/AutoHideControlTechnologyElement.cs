/*
 * Represents an auto-hide control window as a Client element, named by its remote Position plus
 * ClassName. A child search asks the remote side to find, and show, a dock panel by name before
 * falling back to the base search.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using System;
using IpcClient.TestRemoteObjects;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class AutoHideControlTechnologyElement : DXTechnologyElement {
		public AutoHideControlTechnologyElement(IntPtr windowHandle) : base(windowHandle) {
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Client;
			}
		}
		protected override string GetName() {
			string position = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Position");
			// The name is Position and ClassName concatenated without a separator.
			return position + ClassName;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// Finds the named dock panel and shows it as a side effect; IntPtr.Zero sends the
			// search to the base.
			IntPtr childHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetChildDockPanelHandleAndShowIt(WindowHandle, searchProperties.Name.Value);
			if (childHandle != IntPtr.Zero) return new UITechnologyElement[1] { UIElementFactory.GetUIElement(childHandle) };
			return base.GetChildren(searchProperties);
		}
	}
}
