/*
 * Names a grid customization form by joining the owner name, the class name, the literal "[View]"
 * and the view name, so forms for different views get distinct names.
 */
using System;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class GridCustomizationFormTechnologyElement : CustomizationFormTechnologyElement {
		protected string viewNameInternal;
		public GridCustomizationFormTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		protected override string GetName() {
			return Owner.Name + ClassName + "[View]" + ViewName;
		}
		public string ViewName {
			get {
				// The view name is fetched remotely once and cached. A null result is fetched
				// again on the next read.
				if(viewNameInternal == null)
					viewNameInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetCustomizationFormViewName(WindowHandle);
				return viewNameInternal;
			}
		}
	}
}
