/*
 * Resizes a popup editor's dropdown. For a non-null, non-empty PopupSizeAsString, it calls
 * GetPopupHandleOrOpenPopup on the remote side and then sets PopupForm.Size from the string. The
 * bool result tells the caller whether the write was handled here.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using System;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class PopupBaseEditPropertyProvider {
        public static bool SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            if(propertyName == "PopupSizeAsString" && propertyValue != null && propertyValue as string != string.Empty) {
                IntPtr handle = IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetPopupHandleOrOpenPopup(uiTestControl.WindowHandle);
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "PopupForm.Size", CodedUIUtils.ConvertToString(propertyValue), new int[] { 36, 20 });
                return true;
            }
            return false;
        }
    }
}
