/*
 * Sets a spin editor's value. ValueAsString is written to EditValue as a decimal through
 * TextEditPropertyProvider.SetPropertyValueWithSelection, and every other property name is handled
 * by the text editor provider.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class SpinEditPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            if(propertyName == "ValueAsString") {
                TextEditPropertyProvider.SetPropertyValueWithSelection(uiTestControl.WindowHandle, propertyValue, "EditValue", "EditValue", typeof(decimal).FullName);
            }
            else {
                TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
            }
        }
    }
}
