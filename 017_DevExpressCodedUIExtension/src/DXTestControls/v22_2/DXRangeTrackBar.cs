using DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.RangeTrackBarControl"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXRangeTrackBar : DXBaseEdit {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXRangeTrackBar"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXBaseEdit.PropertyNames {
            /// <summary>
            /// The property that gets or sets the current minimum value of the RangeTrackBar control. 
            /// Identifies the <see cref="DXRangeTrackBar.ValueMinimum"/> property.
            /// </summary>
            public const string ValueMinimum = "ValueMinimum";
            /// <summary>
            /// The property that gets or sets the current maximum value of the RangeTrackBar control. 
            /// Identifies the <see cref="DXRangeTrackBar.ValueMaximum"/> property.
            /// </summary>
            public const string ValueMaximum = "ValueMaximum";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXRangeTrackBar"/> class.
        /// </summary>
        public DXRangeTrackBar() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXRangeTrackBar"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXRangeTrackBar(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXRangeTrackBar"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXRangeTrackBar(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the current minimum value of the <see cref="DXRangeTrackBar"/> control.
        /// </summary>
        public override int ValueMinimum {
            // The lower bound of the range is written on its own. Ordering it against ValueMaximum
            // is not checked here.
            get { return base.ValueMinimum; }
            set { base.ValueMinimum = value; }
        }

        /// <summary>
        /// Gets or sets the current maximum value of the <see cref="DXRangeTrackBar"/> control.
        /// </summary>
        public override int ValueMaximum {
            // The upper bound of the range is written on its own, without checking it against
            // ValueMinimum.
            get { return base.ValueMaximum; }
            set { base.ValueMaximum = value; }
        }
    }
}
