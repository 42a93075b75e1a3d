using DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.ListBoxControl"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXListBox : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXListBox"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets or sets an array of indices of the selected items in the list box.
            /// Identifies the <see cref="DXListBox.SelectedIndices"/> property.
            /// </summary>
            public const string SelectedIndices = "SelectedIndices";
            /// <summary>
            /// The property that gets the text of the each item of the list box.
            /// Identifies the <see cref="DXListBox.ItemsText"/> property.
            /// </summary>
            public const string ItemsText = "ItemsText";
            /// <summary>
            /// The property that gets or sets the collection of the texts of the selected items in the list box.
            /// Identifies the <see cref="DXListBox.SelectedItems"/> property.
            /// </summary>
            public const string SelectedItems = "SelectedItems";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXListBox"/> class.
        /// </summary>
        public DXListBox() : this(null) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXListBox"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXListBox(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXListBox"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXListBox(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets an array of indices of the selected items in the list box.
        /// </summary>
        public override int[] SelectedIndices {
            // Selection indices are passed through the base implementation, in both directions.
            get { return base.SelectedIndices; }
            set { base.SelectedIndices = value; }
        }

        /// <summary>
        /// Gets the text of the each item of the list box.
        /// </summary>
        public override string[] ItemsText { get { return base.ItemsText; } }
        /// <summary>
        /// Gets or sets the collection of the texts of the selected items in the list box.
        /// </summary>
        public override string[] SelectedItems {
            // Selection by item text, handled by the base implementation.
            get { return base.SelectedItems; }
            set { base.SelectedItems = value; }
        }
    }
}
