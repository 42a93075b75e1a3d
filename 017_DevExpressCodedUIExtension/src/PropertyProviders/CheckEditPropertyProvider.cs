/*
 * Routes property writes for a check editor. The string form of the check state is sent over the
 * IPC connection as the control's CheckState property, and every other property name goes to the
 * shared base provider.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class CheckEditPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            if(propertyName == "CheckStateAsString") {
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "CheckState", CodedUIUtils.ConvertToString(propertyValue));
                return;
            }
            BasePropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
        }
    }
}
