using DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Data.CodedUISupport;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for a scrollable control that may require certain operations like scrolling or expanding to make its elements visible. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXScrollableControl : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXScrollableControl"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets or sets the current value of the horizontal scrollbar.
            /// Identifies the <see cref="DXScrollableControl.HScrollBarValue"/> property.
            /// </summary>
            public const string HScrollBarValue = "HScrollBarValue";
            /// <summary>
            /// The property that gets or sets the current value of the vertical scrollbar.
            /// Identifies the <see cref="DXScrollableControl.VScrollBarValue"/> property.
            /// </summary>
            public const string VScrollBarValue = "VScrollBarValue";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXScrollableControl"/> class.
        /// </summary>
        public DXScrollableControl() : this(null) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXScrollableControl"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXScrollableControl(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXScrollableControl"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXScrollableControl(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the current value of the horizontal scrollbar.
        /// </summary>
        public override int HScrollBarValue {
            get {
                // Reads and writes of the horizontal position go through the base implementation.
                // Range limits are not checked here.
                return base.HScrollBarValue;
            }
            set {
                base.HScrollBarValue = value;
            }
        }

        /// <summary>
        /// Gets or sets the current value of the vertical scrollbar.
        /// </summary>
        public override int VScrollBarValue {
            get {
                // Reads and writes of the vertical position go through the base implementation.
                // Range limits are not checked here.
                return base.VScrollBarValue;
            }
            set {
                base.VScrollBarValue = value;
            }
        }
    }
}
