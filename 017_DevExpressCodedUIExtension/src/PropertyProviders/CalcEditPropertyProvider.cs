/*
 * Sets properties on a calculator editor for coded UI tests: ValueAsString goes to the remote
 * EditValue as a decimal with selection handling, and every other property name is passed on to
 * TextEditPropertyProvider.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Keyboard = Microsoft.VisualStudio.TestTools.UITesting.Keyboard;
using System.Runtime.Remoting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;

namespace DevExpress.CodedUIExtension.PropertyProviders {
	public class CalcEditPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, String propertyName, object propertyValue) {
			if(propertyName == DXPropertyNames.CalcEdit.ValueAsString) {
				// EditValue is given as both target properties, and typeof(decimal).FullName names
				// the type the text is set as.
				TextEditPropertyProvider.SetPropertyValueWithSelection(uiTestControl.WindowHandle, propertyValue, DXPropertyNames.TextEdit.EditValue, DXPropertyNames.TextEdit.EditValue, typeof(decimal).FullName);
			} else {
				TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
			}
		}
	}
}
