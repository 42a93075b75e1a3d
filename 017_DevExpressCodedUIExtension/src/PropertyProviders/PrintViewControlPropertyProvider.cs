/*
 * Sets the four page margins of a print preview control. The value is turned into a string once
 * and sent through PrintControlMethods.SetMargin with the margin's name; any other property name
 * is ignored.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Keyboard = Microsoft.VisualStudio.TestTools.UITesting.Keyboard;
using System.Runtime.Remoting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;

namespace DevExpress.CodedUIExtension.PropertyProviders {
	public class PrintViewControlPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, PrintViewControlTechnologyElement technologyElement, string propertyName, object propertyValue) {
			string valueAsString = CodedUIUtils.ConvertToString(propertyValue);
			IntPtr handle = technologyElement.WindowHandle;
			// Each case passes a literal margin name to the remote call, not the DXPropertyNames
			// constant it matched on.
			switch (propertyName) {
				case DXPropertyNames.PrintViewControl.LeftMargin:
					IpcConnectionHelper.GetRemoteObject(handle).PrintControlMethods.SetMargin(handle, "LeftMargin", valueAsString);
					break;
				case DXPropertyNames.PrintViewControl.RightMargin:
					IpcConnectionHelper.GetRemoteObject(handle).PrintControlMethods.SetMargin(handle, "RightMargin", valueAsString);
					break;
				case DXPropertyNames.PrintViewControl.TopMargin:
					IpcConnectionHelper.GetRemoteObject(handle).PrintControlMethods.SetMargin(handle, "TopMargin", valueAsString);
					break;
				case DXPropertyNames.PrintViewControl.BottomMargin:
					IpcConnectionHelper.GetRemoteObject(handle).PrintControlMethods.SetMargin(handle, "BottomMargin", valueAsString);
					break;
			}
		}
	}
}
