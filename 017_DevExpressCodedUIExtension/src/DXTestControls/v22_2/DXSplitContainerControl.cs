using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Data.CodedUISupport;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.SplitContainerControl"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXSplitContainerControl : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXSplitContainerControl"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets or sets the distance, in pixels, of the splitter from the left or top edge of the container.
            /// Identifies the <see cref="DXSplitContainerControl.SplitterPosition"/> property.
            /// </summary>
            public const string SplitterPosition = "SplitterPosition";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXSplitContainerControl"/> class.
        /// </summary>
        public DXSplitContainerControl() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXSplitContainerControl"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXSplitContainerControl(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXSplitContainerControl"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXSplitContainerControl(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the distance, in pixels, of the splitter from the left or top edge of the <see cref="DXSplitContainerControl"/> container.
        /// </summary>
        public override int SplitterPosition {
            // The pixel distance is passed through as given. It is not clamped here.
            get { return base.SplitterPosition; }
            set { base.SplitterPosition = value; }
        }
    }
}
