using DevExpress.Utils;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.CheckButton"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXCheckButton : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXCheckButton"/> in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets or sets the check state of a check button control.
            /// Identifies the <see cref="DXCheckButton.Checked"/> property.
            /// </summary>
            public const string Checked = "Checked";
            /// <summary>
            /// The property that gets the text associated with the check button control.
            /// Identifies the <see cref="DXCheckButton.Text"/> property.
            /// </summary>
            public const string Text = "Text";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckButton"/> class.
        /// </summary>
        public DXCheckButton() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckButton"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXCheckButton(UITestControl testControl) : base(testControl) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckButton"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXCheckButton(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets a value indicating whether the check button is checked.
        /// </summary>
        public override bool Checked {
            // This only forwards to the base implementation, so the property shows on this wrapper
            // and matches PropertyNames.Checked.
            get { return base.Checked; }
            set { base.Checked = value; }
        }

        /// <summary>
        /// Gets the text associated with the check button control.
        /// </summary>
        public new string Text { get { return base.Text; } }
    }
}
