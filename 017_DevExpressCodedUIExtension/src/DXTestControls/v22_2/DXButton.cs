/*
 * Wraps a Coded UI test control for a button-like element in the application under test. It
 * exposes the element's text as read-only and clicks it either through the element's own click
 * method or with the mouse.
 */
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXButton : DXTestControl {
        public DXButton() : this((Microsoft.VisualStudio.TestTools.UITesting.UITestControl)null) { }
        public DXButton(Microsoft.VisualStudio.TestTools.UITesting.UITestControl testControl) : base(testControl) { }
        public DXButton(Microsoft.VisualStudio.TestTools.UITesting.UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Hides the base Text with a getter-only version, so Text cannot be assigned through a
        /// DXButton reference.
        /// </summary>
        new public string Text {
            get { return base.Text; }
        }

        public void PerformItemClick() {
            Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement te = GetProperty(Microsoft.VisualStudio.TestTools.UITesting.UITestControl.PropertyNames.UITechnologyElement) as Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement;
            // A FormElementTechnologyElement is clicked directly. Any other element, including a
            // null result from the as-cast, falls back to hovering over this control and then
            // clicking the mouse where the pointer rests.
            if (te is FormElementTechnologyElement) {
                (te as FormElementTechnologyElement).PerformClick();
            } else {
                Microsoft.VisualStudio.TestTools.UITesting.Mouse.Hover(this);
                Microsoft.VisualStudio.TestTools.UITesting.Mouse.Click();
            }
        }


        new public class PropertyNames : DXTestControl.PropertyNames {
            new public const string Text = "Text";
        }
    }
}
