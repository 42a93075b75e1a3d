/*
 * Represents one item of a backstage view as a windowless child, identified by the item name its
 * parent gives it. Its bounds and text are queried from the tested process by that name, and the
 * friendly name prefers the text. A failed query-id comparison is retried once after the recorded
 * name is swapped for that item's current text.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// Represents a <c>DevExpress</c> <b>BackstageViewItem</b>.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(true)]
    public class BackstageViewControlItemTechnologyElement : NotControlBasedTechnologyElement {

        public BackstageViewControlItemTechnologyElement(BackstageViewControlTechnologyElement parent, string name) :
            base(parent) {
            // The name is fixed here; GetName returns it unchanged, and every remote lookup below
            // passes it back.
            nameInternal = name;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TabPage; }
        }
        public override string ClassName {
            get { return "BackstageViewControlItem"; }
        }
        protected override string GetName() {
            return this.nameInternal;
        }
        public override string ElementRectangleAsString {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetBackstageViewItemRectangle(WindowHandle, this.Name);
            }
        }
        protected override string GetFriendlyName() {
            string text = this.Text;
            if(!string.IsNullOrEmpty(text)) {
                return text;
            }
            return this.Name;
        }
        public override string Text {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetBackstageViewItemText(WindowHandle, this.Name);
            }
        }
        public override object GetPropertyValue(string propertyName) {
            if(propertyName == "Text") {
                return this.Text;
            }
            return base.GetPropertyValue(propertyName);
        }
        public override bool CompareQueryId(SearchProperties thisSearchProperties, SearchProperties otherSearchProperties) {
            bool result = base.CompareQueryId(thisSearchProperties, otherSearchProperties);
            if(!result) {
                // Looks up the text of the item named in the other search properties. When that
                // text differs from the name, the name is overwritten in place with the text and
                // the base comparison runs again, so the caller's search properties object is
                // changed.
                string text = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetBackstageViewItemText(WindowHandle, otherSearchProperties.Name.Value);
                if(text != null && text != otherSearchProperties.Name.Value) {
                    otherSearchProperties.Name.Value = text;
                    result = base.CompareQueryId(thisSearchProperties, otherSearchProperties);
                }
            }
            return result;
        }
    }

}
