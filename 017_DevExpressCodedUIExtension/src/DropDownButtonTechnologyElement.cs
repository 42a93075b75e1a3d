/*
 * Extends the simple button element so its arrow part can be found as a separate child, both by
 * hit testing and by search properties. ArrowButtonWidth reads the width from the remote view info
 * and falls back to 0 when the reply does not parse as an integer.
 */
using DevExpress.Utils.CodedUISupport;


namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class DropDownButtonTechnologyElement : SimpleButtonTechnologyElement {
        public DropDownButtonTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public int ArrowButtonWidth {
            get {
                int width;
                bool result = int.TryParse(IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "ViewInfo.ArrowButtonWidth", new int[] { 38, 20 }), out width);
                if (result) return width;
                return 0;
            }
        }

        public override Microsoft.VisualStudio.TestTools.UITest.Extension.IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            int xLeft;
            int yTop;
            int width;
            int height;
            GetBoundingRectangle(out xLeft, out yTop, out width, out height);
            // Points at or to the right of the arrow's left edge hit the arrow. With the button at
            // x 200, width 120 and arrow width 20, any x of 300 or more returns the arrow element.
            if (pointX >= xLeft + width - ArrowButtonWidth) {
                return new DropDownButtonArrowButtonTechnologyElement(this);
            }
            return this;
        }

        public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            if (searchProperties.ClassName.Value == "DropDownButtonArrowButton")
                return new Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] { new DropDownButtonArrowButtonTechnologyElement(this) };
            return base.GetChildren(searchProperties);
        }
    }
}
