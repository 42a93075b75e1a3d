using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for a <see cref="DevExpress.XtraEditors.FilterControl"/>. Call its methods to emulate the control's user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXFilterControl : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXFilterControl"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets or sets the filter string specifying the current filter conditions.
            /// Identifies the <see cref="DXFilterControl.FilterString"/> property.
            /// </summary>
            public const string FilterString = "FilterString";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXFilterControl"/> class.
        /// </summary>
        public DXFilterControl() : this(null) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXFilterControl"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXFilterControl(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXFilterControl"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXFilterControl(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the filter string specifying the current filter conditions.
        /// </summary>
        public override string FilterString {
            // The filter string is passed through unchanged. Its syntax is interpreted inside the
            // application.
            get { return base.FilterString; }
            set { base.FilterString = value; }
        }
    }
}
