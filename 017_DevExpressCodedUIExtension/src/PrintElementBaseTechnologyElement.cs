/*
 * Base for print preview parts that have no window of their own. ClassName equals ControlTypeName
 * and the friendly name equals Name. Screen bounds are the print control's rectangle offset by the
 * relative rectangle string that each subclass supplies through ElementRectangleAsString.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Drawing;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public abstract class PrintElementBaseTechnologyElement : NotControlBasedTechnologyElement {
        protected PrintViewControlTechnologyElement printViewControlInternal;
        public PrintElementBaseTechnologyElement(PrintViewControlTechnologyElement printViewControl)
            : base(printViewControl) {
            this.printViewControlInternal = printViewControl;
        }
        virtual public PrintViewControlTechnologyElement PrintControl { get { return this.printViewControlInternal; } }
        public override string ClassName { get { return ControlTypeName; } }
        protected override string GetFriendlyName() {
            return Name;
        }
        /// <summary>
        /// A null rectangle string leaves the print control's full bounds. Otherwise the relative
        /// rectangle offsets left and top and replaces width and height.
        /// </summary>
        public override void GetBoundingRectangleFromRelativeRectangleAsString(string elementRectangleAsString, out int left, out int top, out int width, out int height) {
            PrintControl.GetBoundingRectangle(out left, out top, out width, out height);
            if(elementRectangleAsString == null)
                return;
            Rectangle relativeRectangle = CodedUIUtils.ConvertFromString<Rectangle>(elementRectangleAsString);
            left += relativeRectangle.Left;
            top += relativeRectangle.Top;
            width = relativeRectangle.Width;
            height = relativeRectangle.Height;
        }
    }
}
