/*
 * Represents a base button item on a ribbon, addressed in the tested process through ElementInfo.
 * Its checked state is read remotely as a string and parsed to bool. Clicks are also performed
 * remotely, with a flag choosing between a single and a double click.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class RibbonBaseButtonItemTechnologyElement : RibbonItemTechnologyElement {
        public RibbonBaseButtonItemTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo) :
            base(ribbon, elementInfo) {
        }
        public RibbonBaseButtonItemTechnologyElement(RibbonElementBaseTechnologyElement parent, string name) :
            base(parent, name) {
        }
        protected override void SetElementType() {
            // Sets the element type in the shared search info so that remote calls treat this
            // element as a base button item.
            this.elementInfoInternal.ElementType = RibbonElements.BaseButtonItem;
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.RibbonBaseButtonItem;
            }
        }
        public override string ClassName {
            get {
                return "RibbonBaseButtonItem";
            }
        }
        public bool Checked {
            get {
                return CodedUIUtils.ConvertFromString<bool>(
                    IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetRibbonElementProperty(WindowHandle, this.ElementInfo, XtraBarsPropertyNames.Checked).ValueAsString);
            }
        }
        public override object GetPropertyValue(string propertyName) {
            // Answers Checked by name for property queries; any other name goes to the ribbon item
            // base.
            if(propertyName == "Checked") {
                return this.Checked;
            }
            return base.GetPropertyValue(propertyName);
        }
        public void PerformDblClick() {
            // Passing true requests a double click; PerformClick passes false.
            IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.PerformRibbonLinkClick(WindowHandle, this.ElementInfo, true);
        }
        public void PerformClick() {
            IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.PerformRibbonLinkClick(WindowHandle, this.ElementInfo, false);
        }
    }

}
