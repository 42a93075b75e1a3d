using DevExpress.Utils;
using System;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the items of the <see cref="DevExpress.XtraEditors.ListBoxControl"/>. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXListBoxItem : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXListBoxItem"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets a value indicating whether the item is selected.
            /// Identifies the <see cref="DXListBoxItem.Selected"/> property.
            /// </summary>
            public const string Selected = "Selected";
            /// <summary>
            /// The property that gets the index at which the ListBox item is located.
            /// Identifies the <see cref="DXListBoxItem.Index"/> property.
            /// </summary>
            public const string Index = "Index";
            /// <summary>
            /// The property that gets the text of the ListBox item.
            /// Identifies the <see cref="DXListBoxItem.Text"/> property.
            /// </summary>
            public const string Text = "Text";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXListBoxItem"/> class.
        /// </summary>
        public DXListBoxItem() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXListBoxItem"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXListBoxItem(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXListBoxItem"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXListBoxItem(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets a value indicating whether this item is selected.
        /// </summary>
        public new bool Selected { get { return base.Selected; } }
        /// <summary>
        /// Gets the index at which the ListBox item is located.
        /// </summary>
        public override int Index {
            // Read-only position of the item, supplied by the base implementation.
            get {
                return base.Index;
            }
        }
        /// <summary>
        /// Gets the text of the ListBox item.
        /// </summary>
        public new string Text { get { return base.Text; } }
    }
}
