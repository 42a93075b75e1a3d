/*
 * Sets a floating scroll bar's value. The string form of Value or ValueAsString is written to the
 * Owner.Value property path on the remote side, and any other property name throws
 * NotSupportedException.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using System;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class FloatingScrollBarPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            if(propertyName == "Value" || propertyName == "ValueAsString") {
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "Owner.Value", CodedUIUtils.ConvertToString(propertyValue), new int[] { 36, 20 });
            }
            else {
                throw new NotSupportedException();
            }
        }
    }
}
