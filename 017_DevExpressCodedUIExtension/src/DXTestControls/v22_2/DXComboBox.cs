using DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.ComboBoxEdit"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXComboBox : DXTextEdit {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXComboBox"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTextEdit.PropertyNames {
            /// <summary>
            /// The property that gets or sets the index specifying the currently selected item.
            /// Identifies the <see cref="DXComboBox.SelectedIndex"/> property.
            /// </summary>
            public const string SelectedIndex = "SelectedIndex";
            /// <summary>
            /// The property that gets the texts of all items in the <see cref="DXComboBox"/> control.
            /// Identifies the <see cref="DXComboBox.ItemsText"/> property.
            /// </summary>
            public const string ItemsText = "ItemsText";
            /// <summary>
            /// The property that gets or sets the text of the <see cref="DXComboBox"/> control's text area.
            /// Identifies the <see cref="DXComboBox.SelectedItem"/> property.
            /// </summary>
            public const string SelectedItem = "SelectedItem";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXComboBox"/> class.
        /// </summary>
        public DXComboBox() : this(null) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXComboBox"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXComboBox(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXComboBox"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXComboBox(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the index specifying the currently selected item.
        /// </summary>
        public override int SelectedIndex {
            // This forwards to the base implementation. Any index range check is done there.
            get { return base.SelectedIndex; }
            set { base.SelectedIndex = value; }
        }

        /// <summary>
        /// Gets a collection containing the text of all items in the combo box.
        /// </summary>
        public override string[] ItemsText { get { return base.ItemsText; } }

        /// <summary>
        /// Gets or sets the text of the <see cref="DXComboBox"/> control's text area. 
        /// </summary>
        public new string SelectedItem {
            // SelectedItem reads and writes the editor's value as a string, not an entry looked up
            // in ItemsText. So setting a text that is not in the list still changes the value.
            get { return base.ValueAsString; }
            set { base.ValueAsString = value; }
        }
    }
}
