/*
 * Scrolls a scrollable control in the tested application by writing VerticalScroll.Value and
 * HorizontalScroll.Value on the remote side. ValueAsString sets both at once, while
 * HScrollBarValue and VScrollBarValue each set one axis. Other property names are ignored.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class ScrollableControlPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            if(propertyName == "ValueAsString") {
                if(propertyValue != null) {
                    // ValueAsString is read as vertical then horizontal, split at the first space,
                    // so "30 120" sets vertical 30 and horizontal 120. A null value, text without
                    // a space, or a part that is not an int (such as "30 x") sends nothing.
                    if(propertyValue.ToString().Contains(" ")) {
                        string valueString = propertyValue.ToString();
                        string vString = valueString.Substring(0, valueString.IndexOf(" "));
                        string hString = valueString.Substring(valueString.IndexOf(" ") + 1);
                        int valueVertical;
                        int valueHorizontal;
                        if(int.TryParse(vString, out valueVertical) && int.TryParse(hString, out valueHorizontal)) {
                            IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "VerticalScroll.Value", valueVertical.ToString());
                            IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "HorizontalScroll.Value", valueHorizontal.ToString());
                        }
                    }
                }
            }
            else if(propertyName == "HScrollBarValue") {
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "HorizontalScroll.Value", CodedUIUtils.ConvertToString(propertyValue));
            }
            else if(propertyName == "VScrollBarValue") {
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "VerticalScroll.Value", CodedUIUtils.ConvertToString(propertyValue));
            }
        }
    }
}
