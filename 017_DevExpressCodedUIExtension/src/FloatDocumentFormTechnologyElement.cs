/*
 * A floating document form whose name is the document name reported by DocumentInfo, falling back
 * to the base name when that is null or empty. Hit testing of its children uses the remote
 * float-document-form lookup instead of the base one.
 */
namespace DevExpress.CodedUIExtension {
	using System;
	using System.Windows.Forms;
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using Microsoft.VisualStudio.TestTools.UITesting.WinControls;
	using DevExpress.CodedUIExtension.Properties;
	using System.Resources;
	using DevExpress.Utils.CodedUISupport;
	using Microsoft.VisualStudio.TestTools.UITest.Extension.Exceptions;
	using System.Runtime.InteropServices;
	using DevExpress.Utils.CodedUISupport.IPC;

	[ComVisible(true)]
	public class FloatDocumentFormTechnologyElement : DockingFormTechnologyElement {
		public FloatDocumentFormTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		protected override string GetName() {
			string text = this.DocumentInfo.DocumentName;
			if(string.IsNullOrEmpty(text)) return base.GetName();
			return text;
		}
		/// <summary>
		/// Only the lookup differs from the base docking form; the point is passed through
		/// unchanged.
		/// </summary>
		protected override FormElementInfo GetChildInfoFromPoint(int pointX, int pointY) {
			return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).BarsMethods.GetFloatDocumentFormElementFromPoint(this.WindowHandle, pointX, pointY);
		}
	}
}
