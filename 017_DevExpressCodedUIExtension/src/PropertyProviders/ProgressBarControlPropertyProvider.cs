/*
 * Sets a progress bar's position. Value and ValueAsString are both written as a string to the
 * remote Position property, so they reach the same setting. Other property names go to the shared
 * base provider.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class ProgressBarControlPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            if(propertyName == "ValueAsString" || propertyName == "Value") {
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "Position", CodedUIUtils.ConvertToString(propertyValue));
            }
            else {
                BasePropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
            }
        }
    }
}
