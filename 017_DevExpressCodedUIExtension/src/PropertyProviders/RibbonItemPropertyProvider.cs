/*
 * Applies property writes to ribbon item links according to their element type. Edit item links
 * take Value or ValueAsString as their edit value. Button-type links take Checked, PerformClick
 * and PerformDblClick. All other elements and names are ignored. Remote writes go through
 * SetRibbonElementProperty, with the link's ElementInfo naming the target.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class RibbonItemPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, RibbonItemTechnologyElement technologyElement, string propertyName, object propertyValue) {
            // Edit items are tested first, so an element that matches both types is handled as an
            // edit item.
            if(technologyElement is RibbonEditItemTechnologyElement) {
                SetEditItemLinkPropertyValue(uiTestControl, technologyElement as RibbonEditItemTechnologyElement, propertyName, propertyValue);
            }
            else if(technologyElement is RibbonBaseButtonItemTechnologyElement) {
                SetBaseButtonItemLinkPropertyValue(technologyElement as RibbonBaseButtonItemTechnologyElement, propertyName, propertyValue);
            }
        }
        protected static void SetBaseButtonItemLinkPropertyValue(RibbonBaseButtonItemTechnologyElement link, string propertyName, object propertyValue) {
            switch(propertyName) {
                case "Checked":
                    // Checked is wrapped in a ValueStruct as given, with no conversion here.
                    IpcConnectionHelper.GetRemoteObject(link.WindowHandle).BarsMethods.SetRibbonElementProperty(link.WindowHandle, link.ElementInfo, XtraBarsPropertyNames.Checked, new ValueStruct(propertyValue));
                    break;
                case "PerformClick":
                    link.PerformClick();
                    break;
                case "PerformDblClick":
                    link.PerformDblClick();
                    break;
            }
        }
        protected static void SetEditItemLinkPropertyValue(UITestControl uiTestControl, RibbonEditItemTechnologyElement link, string propertyName, object propertyValue) {
            if(propertyName == "Value" || propertyName == "ValueAsString") {
                ValueStruct valueStruct;
                // Value keeps the typed object. ValueAsString sends the text together with the
                // value type name that SetPropertyValueManager returns for this control.
                if(propertyName == "Value") {
                    valueStruct = new ValueStruct(propertyValue);
                }
                else {
                    valueStruct = new ValueStruct() { ValueAsString = CodedUIUtils.ConvertToString(propertyValue), ValueTypeName = SetPropertyValueManager.GetValueTypeName(uiTestControl) };
                }
                IpcConnectionHelper.GetRemoteObject(link.WindowHandle).BarsMethods.SetRibbonElementProperty(link.WindowHandle, link.ElementInfo, XtraBarsPropertyNames.EditValue, valueStruct);
            }
        }
    }
}
