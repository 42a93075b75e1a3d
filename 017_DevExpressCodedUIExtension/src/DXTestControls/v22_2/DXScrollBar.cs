using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.Utils.VScrollBar"/> / <see cref="DevExpress.Utils.HScrollBar"/> controls. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXScrollBar : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXScrollBar"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets or sets a numeric value that represents the current position of the scroll box on the scroll bar control.
            /// Identifies the <see cref="DXScrollBar.Value"/> property.
            /// </summary>
            public const string Value = "Value";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXScrollBar"/> class.
        /// </summary>
        public DXScrollBar() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXScrollBar"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXScrollBar(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXScrollBar"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXScrollBar(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets a numeric value that represents the current position of the scroll box on the scroll bar control.
        /// </summary>
        public int Value {
            // This unboxes base.Value to int. A null value, or any other boxed type such as long,
            // throws.
            get { return (int)base.Value; }
            set { base.Value = value; }
        }
    }
}
