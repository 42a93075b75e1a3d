/*
 * Lets a floating bar form accept a DockInfoAsString write by passing the text to the bar link
 * container's dock parser, which ends in the same SetBarDockInfo remote call. Other property names
 * are ignored.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class FloatingBarControlFormPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue) {
            switch(propertyName) {
                case "DockInfoAsString":
                    string valueAsString = CodedUIUtils.ConvertToString(propertyValue);
                    CustomLinksControlPropertyProvider.SetDockInfoAsString(uiTestControl, valueAsString);
                    break;
                default:
                    break;
            }
        }
    }
}
