using DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.TrackBarControl"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXTrackBar : DXBaseEdit {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXTrackBar"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXBaseEdit.PropertyNames {
            /// <summary>
            /// The property that gets or sets a numeric value that represents the current position of the track bar control's slider.
            /// Identifies the <see cref="DXTrackBar.Value"/> property.
            /// </summary>
            public const string Value = "Value";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXTrackBar"/> class.
        /// </summary>
        public DXTrackBar() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXTrackBar"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXTrackBar(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXTrackBar"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXTrackBar(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets a numeric value that represents the current position of the track bar control's slider.
        /// </summary>
        public int Value {
            // This unboxes base.Value to int. A null value, or any other boxed type, throws.
            get { return (int)base.Value; }
            set { base.Value = value; }
        }
    }
}
