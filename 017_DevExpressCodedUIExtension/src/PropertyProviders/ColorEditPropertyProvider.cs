/*
 * Sets a color editor's color in the tested application. Value and ValueAsString are both
 * converted to a string and passed to the remote SetColorEditColor call, so either form takes the
 * same path. Any other property name throws NotSupportedException.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using System;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class ColorEditPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            if(propertyName == "ValueAsString") {
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetColorEditColor(uiTestControl.WindowHandle, CodedUIUtils.ConvertToString(propertyValue));
            }
            else if(propertyName == "Value") {
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetColorEditColor(uiTestControl.WindowHandle, CodedUIUtils.ConvertToString(propertyValue));
            }
            else {
                throw new NotSupportedException();
            }
        }
    }
}
