/*
 * Represents the window of a floating toolbar as a window element named after its bar. The remote
 * property Bar.BarName supplies the name, with the base name as fallback when it is null or empty.
 * The friendly name is the same value, so recorded searches match by bar name.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Windows.Forms;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
	using DevExpress.Utils;
	using Microsoft.VisualStudio.TestTools.UITesting.HtmlControls;
	using System.Reflection;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using DevExpress.Utils.CodedUISupport;
	using DevExpress.CodedUIExtension.Properties;
	using System.Runtime.Remoting;
	using DevExpress.Utils.CodedUISupport.IPC;
	using System.Runtime.InteropServices;
	using DevExpress.Utils.CodedUISupport.ProcessorsEx;


	[ComVisible(true)]
	public class FloatingBarControlFormTechnologyElement : DXTechnologyElement {
		public FloatingBarControlFormTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Window;
			}
		}
		protected override string GetName() {
			string barName = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "Bar.BarName");
			// An empty bar name counts as missing, just like null.
			if(string.IsNullOrEmpty(barName))
				return base.GetName();
			return barName;
		}
		protected override string GetFriendlyName() {
			return this.Name;
		}
	}
}
