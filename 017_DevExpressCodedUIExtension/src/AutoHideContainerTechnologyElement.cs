/*
 * Represents an auto-hide container window as a Client element. Its children are the container's
 * buttons, found by hit test or by class name, and the dock panels it holds, looked up by name.
 * The element's name combines the remote Position property with ClassName.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using System;
using IpcClient.TestRemoteObjects;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class AutoHideContainerTechnologyElement : DXTechnologyElement {
		public AutoHideContainerTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Client;
			}
		}
		public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
			// Converts the screen point to window-relative coordinates before the remote button
			// lookup; a null name means no button lies under the point.
			GetRelativePointFromScreenPoint(ref pointX, ref pointY);
			string autoHideContainerButtonName = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetAutoHideContainerButtonName(WindowHandle, pointX, pointY);
			if (autoHideContainerButtonName != null)
				return new AutoHideContainerButtonTechnologyElement(this, autoHideContainerButtonName);
			return this;
		}
		protected override string GetName() {
			string position = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Position");
			// The name is the Position string followed directly by ClassName, with no separator.
			return position + ClassName;
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			if (searchProperties.ClassName.Compare("AutoHideContainerButton")) {
				// Builds the button child from the search Name without checking that it exists.
				return new UITechnologyElement[1] { new AutoHideContainerButtonTechnologyElement(
							this, searchProperties.Name.Value) };
			}
			// This remote call both finds the dock panel named in the search and shows it, so a
			// search can change the UI. IntPtr.Zero means no match.
			IntPtr childHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetChildDockPanelHandleAndShowIt(WindowHandle, searchProperties.Name.Value);
			if (childHandle != IntPtr.Zero)
				return new UITechnologyElement[1] { 
					UIElementFactory.GetUIElement(childHandle) };
			return base.GetChildren(searchProperties);
		}
	}
}
