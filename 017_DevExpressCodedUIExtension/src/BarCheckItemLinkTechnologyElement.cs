/*
 * A bar link for a check item that adds a Checked state read over IPC. Its control type is chosen
 * once, as a menu or a bar check item depending on where the link sits.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Runtime.InteropServices;
using System;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class BarCheckItemLinkTechnologyElement : BarItemLinkTechnologyElement {
		public BarCheckItemLinkTechnologyElement(CustomLinksControlTechnologyElement parent, string caption)
			: base(parent, caption) {
		}
		public BarCheckItemLinkTechnologyElement(IntPtr windowHandle, BarItemLinkTechnologyElement parent, string caption)
			: base(windowHandle, parent, caption) {
		}
		public override string ControlTypeName {
			get {
				// Cached after the first read, so a later change of parent does not change the
				// type.
				if (controlTypeNameInternal == null) {
					if (IsPopupMenuItem) controlTypeNameInternal = TestControlsHelper.DXControlTypes.MenuCheckItem;
					else controlTypeNameInternal = TestControlsHelper.DXControlTypes.BarCheckItem;
				}
				return controlTypeNameInternal;
			}
		}
		public virtual bool Checked {
			get {
				// Reads the Checked link property remotely and parses its string value as Boolean.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkProperty(WindowHandle, Name, XtraBarsPropertyNames.Checked).ValueAsString.ConvertFromString<Boolean>();
			}
		}
		public override object GetPropertyValue(string propertyName) {
			// Exposes Checked by name; every other property goes to the base.
			if (propertyName == "Checked") return Checked;
			return base.GetPropertyValue(propertyName);
		}
	}
}
