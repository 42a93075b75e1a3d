/*
 * Represents one page margin of the print preview. Its name is its class name followed by the side
 * string it was created with, and its bounds are fetched remotely by side rather than by brick
 * path.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PrintControlMarginTechnologyElement : PrintElementBaseTechnologyElement {
        /// <summary>
        /// The side string is passed unchanged both to the remote rectangle query and into the
        /// element's name.
        /// </summary>
        protected string sideMarginInternal;
        public PrintControlMarginTechnologyElement(PrintViewControlTechnologyElement printViewControl, string sideMargin)
            : base(printViewControl) {
            this.sideMarginInternal = sideMargin;
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.PrintControlMargin; } }
        /// <summary>
        /// ClassName returns ControlTypeName in the base class, so the name is the margin type name
        /// with the side appended.
        /// </summary>
        protected override string GetName() {
            return this.ClassName + this.SideMargin;
        }
        virtual public string SideMargin { get { return this.sideMarginInternal; } }
        public override string ElementRectangleAsString {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).PrintControlMethods.GetPrintingElementRectangleOrMakeElementVisible(WindowHandle, PrintControlElements.Margin, null, this.SideMargin);
            }
        }
    }
}
