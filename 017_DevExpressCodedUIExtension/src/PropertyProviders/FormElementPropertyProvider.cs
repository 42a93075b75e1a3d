/*
 * Routes property writes on form title elements by element type. Caption elements accept
 * DockInfoAsString, which docks the parent docking form through the base form provider. Button
 * elements accept PerformClick, which clicks them with the real mouse. Other element types and
 * property names are ignored.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.PropertyProviders {
    public class FormElementPropertyProvider {
        public static void SetPropertyValue(UITestControl uiTestControl, FormElementTechnologyElement technologyElement, string propertyName, object propertyValue) {
            switch(technologyElement.ElementInfo.ElementType) {
                case FormElements.Caption:
                    SetFormCaptionPropertyValue(uiTestControl, technologyElement, propertyName, propertyValue);
                    break;
                case FormElements.Button:
                    SetFormButtonPropertyValue(uiTestControl, technologyElement, propertyName, propertyValue);
                    break;
            }
        }
        protected static void SetFormButtonPropertyValue(UITestControl uiTestControl, FormElementTechnologyElement button, string propertyName, object propertyValue) {
            if(propertyName == "PerformClick") {
                // The click goes through the mouse rather than the remote object, so the button
                // must be reachable on screen. Hover moves the pointer onto it first, because
                // Click with no arguments acts at the pointer's current position.
                Mouse.Hover(uiTestControl);
                Mouse.Click();
            }
        }
        protected static void SetFormCaptionPropertyValue(UITestControl uiTestControl, FormElementTechnologyElement button, string propertyName, object propertyValue) {
            switch(propertyName) {
                case "DockInfoAsString":
                    // Only a caption whose parent is a docking form element can be docked; for
                    // other parents, nothing happens.
                    if(button.Parent is DockingFormTechnologyElement) {
                        BaseFormPropertyProvider.SetDockInfoAsString(uiTestControl, button.Parent as DockingFormTechnologyElement, CodedUIUtils.ConvertToString(propertyValue));
                    }
                    break;
            }
        }
    }
}
