/*
 * Represents one of a ribbon panel's scroll buttons. Its class name, which also serves as its
 * name, depends on the element type held in ElementInfo.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class RibbonPanelScrollButtonTechnologyElement : RibbonElementBaseTechnologyElement {
        public RibbonPanelScrollButtonTechnologyElement(RibbonControlTechnologyElement ribbon, RibbonElementSearchInfo elementInfo)
            : base(ribbon, elementInfo) {
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.Button;
            }
        }
        public override string ClassName {
            get {
                // Only the left type is tested, so every other element type reports as the right
                // scroll button.
                if(this.ElementInfo.ElementType == RibbonElements.RibbonPanelLeftScrollButton)
                    return "RibbonPanelLeftScrollButton";
                return "RibbonPanelRightScrollButton";
            }
        }
        protected override string GetName() {
            return this.ClassName;
        }
    }
}
