/*
 * Names a tree list customization form as the owner name followed by the class name; unlike the
 * grid form, the name has no view part.
 */
using System;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class TreeListCustomizationFormTechnologyElement : CustomizationFormTechnologyElement {
		public TreeListCustomizationFormTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		protected override string GetName() {
			return Owner.Name + ClassName;
		}
	}
}
