/*
 * Models a button that is drawn inside a dock panel and has no window of its own, as a child test
 * element of a DockPanelTechnologyElement. The DockPanelElementInfo passed in identifies the
 * button. Its name comes from ButtonName, and its rectangle is requested from the panel's window
 * each time ElementRectangleAsString is read.
 */
namespace DevExpress.CodedUIExtension {
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using System.Windows.Forms;
	using System.Resources;
	using DevExpress.Utils.Design;
	using DevExpress.Utils;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using DevExpress.CodedUIExtension.Properties;
	using Microsoft.VisualStudio.TestTools.UITesting;
	using System.Runtime.Remoting;
	using DevExpress.Utils.CodedUISupport;
	using DevExpress.Utils.CodedUISupport.IPC;
	using System.Runtime.InteropServices;
	using DevExpress.Utils.CodedUISupport.Interfaces;
	using DevExpress.Utils.CodedUISupport.ProcessorsEx;

	[ComVisible(true)]
	public class DockPanelButtonTechnologyElement : NotControlBasedTechnologyElement {
		/// <summary>
		/// Set once by the constructor and sent unchanged to the remote rectangle lookup.
		/// </summary>
		public DockPanelElementInfo ElementInfo;
		public DockPanelButtonTechnologyElement(DockPanelTechnologyElement parent, DockPanelElementInfo elementInfo)
			: base(parent) {
			this.ElementInfo = elementInfo;
		}
		// ControlType
		public override string ControlTypeName {
			get {
				return TestControlsHelper.DXControlTypes.Button;
			}
		}
		// ClassName
		public override string ClassName {
			get {
				return "DockPanelButton";
			}
		}
		protected override string GetName() {
			return this.ElementInfo.ButtonName;
		}
		public override string ElementRectangleAsString {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetDockPanelButtonRectangle(WindowHandle, this.ElementInfo);
			}
		}
		protected override string GetFriendlyName() {
			return this.Name;
		}
		/// <summary>
		/// Text maps to the button name; every other property goes to the base class.
		/// </summary>
		public override object GetPropertyValue(string propertyName) {
			if(propertyName == "Text")
				return this.Name;
			return base.GetPropertyValue(propertyName);
		}
	}
}
