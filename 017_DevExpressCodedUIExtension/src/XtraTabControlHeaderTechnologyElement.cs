/*
 * Represents one page header of a tab control as an element without its own window, addressed by
 * index. Its bounds, enabled state and text are each fetched from the remote process through
 * XtraEditorsMethods, using the element's window handle and ChildIndex. Its name is the parent's
 * name plus PageHeader and the index.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class XtraTabControlHeaderTechnologyElement : NotControlBasedTechnologyElement {
        /// <summary>
        /// childIndex is stored as instanceInternal.
        /// </summary>
        public XtraTabControlHeaderTechnologyElement(DXTechnologyElement parent, int childIndex) : base(parent) {
            this.instanceInternal = childIndex;
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.TabPage;
            }
        }
        public override string ClassName {
            get {
                return "XtraTabControlHeader";
            }
        }
        protected override string GetName() {
            // For example, parent tabs1 and index 0 give tabs1PageHeader0; unlike the radio items,
            // the index has no brackets.
            return this.Parent.Name + "PageHeader" + this.ChildIndex;
        }
        public override string ElementRectangleAsString {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetXtraTabControlHeaderRectangle(WindowHandle, this.ChildIndex);
            }
        }
        public override bool Enabled {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.IsXtraTabControlHeaderEnabled(WindowHandle, this.ChildIndex);
            }
        }
        public override string Text {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetXtraTabControlPageText(WindowHandle, this.ChildIndex);
            }
        }
        public override object GetPropertyValue(string propertyName) {
            // Text is routed to the remote page text of this header; any other name goes to the
            // base lookup.
            if (propertyName == "Text") {
                return Text;
            }
            return base.GetPropertyValue(propertyName);
        }
    }
}
