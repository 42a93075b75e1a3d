/*
 * Represents one button of a navigator control as a Coded UI element that has no window of its
 * own. The button is identified by a child index. Its bounds and enabled state are asked of the
 * remote process, passing the element's window handle together with that index.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class NavigatorButtonTechnologyElement : NotControlBasedTechnologyElement {
        /// <summary>
        /// The index is stored in instanceInternal, which also numbers the name.
        /// </summary>
        public NavigatorButtonTechnologyElement(DXTechnologyElement parent, int childIndex) : base(parent) {
            this.instanceInternal = childIndex;
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.Button;
            }
        }
        public override string ClassName {
            get {
                return "NavigatorButton";
            }
        }
        protected override string GetName() {
            // For example, a parent named nav1 and index 2 give nav1Button[2].
            return this.Parent.Name + "Button[" + this.instanceInternal.ToString() + "]";
        }
        public override string ElementRectangleAsString {
            get {
                return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).XtraEditorsMethods.GetNavigatorBaseButtonRectangle(this.WindowHandle, this.ChildIndex);
            }
        }
        public override bool Enabled {
            get {
                return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).XtraEditorsMethods.IsNavigatorBaseButtonEnabled(this.WindowHandle, this.ChildIndex);
            }
        }
    }
}
