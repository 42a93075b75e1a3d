/*
 * Represents a windowless size grip whose name is fixed to its class name at construction. Its
 * bounds come from the ViewInfo.SizeGripBounds property only when the parent is a ribbon status
 * bar; for any other parent the rectangle is null.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class SizeGripTechnologyElement : NotControlBasedTechnologyElement {
        public SizeGripTechnologyElement(DXTechnologyElement parent)
            : base(parent) {
                // Setting the name here lets GetName and GetFriendlyName return it without a
                // remote call.
                nameInternal = ClassName;
        }
        public override string ClassName {
            get { return "SizeGrip"; }
        }
        protected override string GetName() {
            return this.nameInternal;
        }
        public override string ElementRectangleAsString {
            get {
                string elementRectangle = null;
                if(this.Parent is RibbonStatusBarTechnologyElement) {
                    elementRectangle = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "ViewInfo.SizeGripBounds");
                }
                return elementRectangle;
            }
        }
        protected override string GetFriendlyName() {
            //Name already set.
            return this.Name;
        }
    }
}
