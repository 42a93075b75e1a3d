/*
 * Scrolls the owning scrollable control through one of its scroll bars. Value and ValueAsString
 * are converted to a string and written to VerticalScroll.Value or HorizontalScroll.Value, chosen
 * by the scroll bar element's IsVertical flag. Any other property name throws
 * NotSupportedException.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using System;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class XtraScrollableControlScrollBarPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            if(propertyName == "Value" || propertyName == "ValueAsString") {
                // The control's technology element must be of this scroll bar type, because
                // IsVertical is read from the cast result.
                XtraScrollableControlScrollBarTechnologyElement scrollBarElement = uiTestControl.GetProperty(UITestControl.PropertyNames.UITechnologyElement) as XtraScrollableControlScrollBarTechnologyElement;
                if(scrollBarElement.IsVertical) {
                    IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "VerticalScroll.Value", CodedUIUtils.ConvertToString(propertyValue));
                    return;
                }
                else {
                    IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "HorizontalScroll.Value", CodedUIUtils.ConvertToString(propertyValue));
                    return;
                }
            }
            throw new System.NotSupportedException();
        }
    }
}
