using DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.RadioGroup"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXRadioGroup : DXBaseEdit {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXRadioGroup"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXBaseEdit.PropertyNames {
            /// <summary>
            /// The property that gets or sets the index specifying the currently selected item of the radio group control.
            /// Identifies the <see cref="DXRadioGroup.SelectedIndex"/> property.
            /// </summary>
            public const string SelectedIndex = "SelectedIndex";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXRadioGroup"/> class.
        /// </summary>
        public DXRadioGroup() : this(null) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXRadioGroup"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXRadioGroup(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXRadioGroup"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXRadioGroup(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the index specifying the currently selected item of the radio group control.
        /// </summary>
        public override int SelectedIndex {
            get { return base.SelectedIndex; }
            set {
                // Assigning the index is also how DXRadioButton.Selected selects an item.
                base.SelectedIndex = value;
            }
        }
    }
}
