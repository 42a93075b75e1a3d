using DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.CheckedListBoxControl"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXCheckedListBox : DXListBox {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXCheckedListBox"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXListBox.PropertyNames {
            /// <summary>
            /// The property that gets or sets the indices of the checked items in the checked list box.
            /// Identifies the <see cref="DXCheckedListBox.CheckedIndices"/> property.
            /// </summary>
            public const string CheckedIndices = "CheckedIndices";
            /// <summary>
            /// The property that gets or sets the texts of checked items in the checked list box.
            /// Identifies the <see cref="DXCheckedListBox.CheckedItems"/> property.
            /// </summary>
            public const string CheckedItems = "CheckedItems";
            /// <summary>
            /// The property that gets the text associated with the <see cref="DXCheckedListBox"/> control.
            /// Identifies the <see cref="DXCheckedListBox.CheckedItemsAsString"/> property.
            /// </summary>
            public const string CheckedItemsAsString = "CheckedItemsAsString";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckedListBox"/> class.
        /// </summary>
        public DXCheckedListBox() : this(null) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckedListBox"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXCheckedListBox(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckedListBox"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXCheckedListBox(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the indices of the checked items in the checked list box.
        /// </summary>
        public override int[] CheckedIndices {
            // Index array read from and written to the application through the base
            // implementation.
            get { return base.CheckedIndices; }
            set { base.CheckedIndices = value; }
        }

        /// <summary>
        /// Gets or sets an array of texts of checked items in the checked list box.
        /// </summary>
        public override string[] CheckedItems {
            // Texts of the checked items. Matching items by text is left to the base
            // implementation.
            get { return base.CheckedItems; }
            set { base.CheckedItems = value; }
        }

        /// <summary>
        /// Gets an array of texts of checked items as a string in the checked list box.
        /// </summary>
        public override string CheckedItemsAsString { get { return base.CheckedItemsAsString; } }
    }
}
