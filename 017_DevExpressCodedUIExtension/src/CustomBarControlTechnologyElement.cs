/*
 * Represents a menu bar window as a test element. It adds nothing to the links-control base except
 * the control type name, so searching, naming and child handling all come from
 * CustomLinksControlTechnologyElement.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Windows.Forms;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
	using DevExpress.Utils;
	using Microsoft.VisualStudio.TestTools.UITesting.HtmlControls;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using DevExpress.Utils.CodedUISupport;
	using DevExpress.CodedUIExtension.Properties;
	using System.Runtime.Remoting;
	using DevExpress.Utils.CodedUISupport.IPC;
	using System.Runtime.InteropServices;


	[ComVisible(true)]
	public class CustomBarControlTechnologyElement : CustomLinksControlTechnologyElement {
		public CustomBarControlTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		/// <summary>
		/// Reports a menu bar type whatever the underlying window's class is.
		/// </summary>
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.MenuBar;
			}
		}
	}
}
