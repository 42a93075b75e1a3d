/*
 * Represents a floating dock form as a window element named after the panel it hosts. The name is
 * read from the remote property path FloatLayout.Panel.Name. If that yields null or empty, the
 * base name is used, and the friendly name equals whatever name results.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using System.Windows.Forms;
	using System.Reflection;
	using System.Resources;
	using DevExpress.Utils.Design;
	using DevExpress.Utils;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using DevExpress.CodedUIExtension.Properties;
	using Microsoft.VisualStudio.TestTools.UITesting;
	using System.Runtime.Remoting;
	using DevExpress.Utils.CodedUISupport;
	using System.Runtime.InteropServices;
	using DevExpress.Utils.CodedUISupport.IPC;

	[ComVisible(true)]
	public class FloatFormTechnologyElement : DXTechnologyElement {
		public FloatFormTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Window;
			}
		}
		protected override string GetName() {
			// The extra integer array is passed through to GetProperty as given.
			string name = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "FloatLayout.Panel.Name",
				new int[] { 36, 20, 20 });
			if(!string.IsNullOrEmpty(name))
				return name;
			return base.GetName();
		}
		protected override string GetFriendlyName() {
			return this.Name;
		}
	}
}
