/*
 * Models the button inside an application-menu file label as a child element with no window of its
 * own. Its name is its fixed class name, it reports itself as a button, and its bounds come from
 * the parent label.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class AppMenuFileLabelButtonTechnologyElement : NotControlBasedTechnologyElement {
        public AppMenuFileLabelButtonTechnologyElement(AppMenuFileLabelTechnologyElement parent)
            : base(parent) {
        }

        protected override string GetName() {
            return this.ClassName;
        }
        protected override string GetFriendlyName() {
            return this.Name;
        }
        public override string ClassName {
            get { return "AppMenuFileLabelButton"; }
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Button; }
        }
        public override string ElementRectangleAsString {
            // The cast expects the file label passed to the constructor, and the rectangle string
            // is taken from that parent rather than fetched for this element.
            get { return (this.Parent as AppMenuFileLabelTechnologyElement).ButtonRectAsString; }
        }
    }

}
