/*
 * A bar link for a button item that adds a Checked state and click actions. All of these go over
 * IPC by link name. Its control type is chosen once, depending on whether it sits in a popup menu
 * or on a bar.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using System;
using IpcClient.TestRemoteObjects;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class BarBaseButtonItemLinkTechnologyElement : BarItemLinkTechnologyElement {
		public BarBaseButtonItemLinkTechnologyElement(CustomLinksControlTechnologyElement parent, string caption)
			: base(parent, caption) {
		}
		public BarBaseButtonItemLinkTechnologyElement(IntPtr windowHandle, BarItemLinkTechnologyElement parent, string caption)
			: base(windowHandle, parent, caption) {
		}
		public override string ControlTypeName {
			get {
				// Resolved on first read and cached, so IsPopupMenuItem is evaluated once per
				// instance.
				if (controlTypeNameInternal == null) {
					if (IsPopupMenuItem) controlTypeNameInternal = TestControlsHelper.DXControlTypes.MenuBaseButtonItem;
					else controlTypeNameInternal = TestControlsHelper.DXControlTypes.BarBaseButtonItem;
				}
				return controlTypeNameInternal;
			}
		}
		public virtual bool Checked {
			get {
				// The remote Checked value comes back as a string and is parsed as Boolean.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkProperty(WindowHandle, Name, XtraBarsPropertyNames.Checked).ValueAsString.ConvertFromString<Boolean>();
			}
		}
		public override object GetPropertyValue(string propertyName) {
			// Exposes Checked by name; every other property goes to the base.
			if (propertyName == "Checked") return Checked;
			return base.GetPropertyValue(propertyName);
		}
		public void PerformDblClick() {
			// The same remote click call serves both actions; true requests a double click.
			IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.PerformBarLinkClick(WindowHandle, Name, true);
		}
		public void PerformClick() {
			// Passing false requests a single click.
			IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.PerformBarLinkClick(WindowHandle, Name, false);
		}
	}
}
