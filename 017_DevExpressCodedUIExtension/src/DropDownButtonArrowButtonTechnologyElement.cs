/*
 * Represents the arrow part of a drop-down button as a child element with no window of its own.
 * Its bounds and existence come from the parent's ArrowButtonWidth, so the parent is cast to
 * DropDownButtonTechnologyElement.
 */
namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class DropDownButtonArrowButtonTechnologyElement : NotControlBasedTechnologyElement {
        public DropDownButtonArrowButtonTechnologyElement(DXTechnologyElement parent)
            : base(parent) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Button; }
        }

        public override string ClassName {
            get { return "DropDownButtonArrowButton"; }
        }

        protected override string GetName() {
            return Parent.Name + "ArrowButton";
        }

        public override string ElementRectangleAsString {
            get {
                int xLeft;
                int yTop;
                int width;
                int height;
                this.Parent.GetBoundingRectangle(out xLeft, out yTop, out width, out height);
                int arrowButtonWidth = (this.Parent as DropDownButtonTechnologyElement).ArrowButtonWidth;
                // The rectangle is relative to the parent. For a 120 by 30 button with a 20-wide
                // arrow, it is x 100, y 0, width 20, height 30.
                return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertToString(new System.Drawing.Rectangle(width - arrowButtonWidth, 0, arrowButtonWidth, height));
            }
        }

        public override bool Exists {
            get {
                // A width of 0, which is also returned when the remote value does not parse, means
                // no arrow part exists.
                if ((this.Parent as DropDownButtonTechnologyElement).ArrowButtonWidth > 0)
                    return true;
                return false;
            }
        }
    }
}
