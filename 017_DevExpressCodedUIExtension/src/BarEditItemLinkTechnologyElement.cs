/*
 * A bar link for an editor item that exposes its edit value and the live editor control. Both go
 * over IPC by link name. Its control type is cached and depends on whether the link sits in a
 * popup menu.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;
using System;
using IpcClient.TestRemoteObjects;
using System.Windows.Forms;
namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class BarEditItemLinkTechnologyElement : BarItemLinkTechnologyElement {
		public BarEditItemLinkTechnologyElement(CustomLinksControlTechnologyElement parent, string caption)
			: base(parent, caption) {
		}
		public BarEditItemLinkTechnologyElement(IntPtr windowHandle, BarItemLinkTechnologyElement parent, string caption)
			: base(windowHandle, parent, caption) {
		}
		public override string ControlTypeName {
			get {
				if (controlTypeNameInternal == null) {
					if (IsPopupMenuItem) controlTypeNameInternal = TestControlsHelper.DXControlTypes.MenuEditItem;
					else controlTypeNameInternal = TestControlsHelper.DXControlTypes.BarEditItem;
				}
				return controlTypeNameInternal;
			}
		}
		public object Value {
			get {
				// Converts the remote EditValue into a typed object through CodedUIUtils.GetValue.
				return CodedUIUtils.GetValue(IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkProperty(WindowHandle, Name, XtraBarsPropertyNames.EditValue));
			}
		}
		public override string ValueAsString {
			get {
				// Returns the remote EditValue as its raw string form, with no conversion.
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkProperty(WindowHandle, Name, XtraBarsPropertyNames.EditValue).ValueAsString;
			}
		}
		public DXTechnologyElement ActiveEditor {
			get {
				// The remote call returns the editor's handle, or shows the editor when none is
				// active. If the first answer is zero, it waits 20 and asks once more; if the
				// answer is still zero, it returns null.
				IntPtr hwnd = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkEditorHandleOrShowEditor(WindowHandle, Name);
				if (hwnd == IntPtr.Zero) {
					Utilities.WaitForApplication(20);
					hwnd = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkEditorHandleOrShowEditor(WindowHandle, Name);
					if (hwnd == IntPtr.Zero)
						return null;
				}
				return UIElementFactory.GetUIElement(hwnd);
			}
		}
		public override object GetPropertyValue(string propertyName) {
			// ValueAsString and Value are answered here; other names go to the base.
			switch (propertyName) {
				case "ValueAsString": return ValueAsString;
				case "Value": return Value;
				default: return base.GetPropertyValue(propertyName);
			}
		}
	}
}
