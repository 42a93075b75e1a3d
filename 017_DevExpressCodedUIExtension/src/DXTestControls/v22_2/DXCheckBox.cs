using DevExpress.Utils;
using System.Windows.Forms;
using System.ComponentModel;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.CheckEdit"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXCheckBox : DXBaseEdit {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXCheckBox"/> in the UI.
        /// </summary>
        public new class PropertyNames : DXBaseEdit.PropertyNames {
            /// <summary>
            /// The property that gets or sets the check state of the <see cref="DXCheckBox"/> control.
            /// Identifies the <see cref="DXCheckBox.CheckState"/> property.
            /// </summary>
            public const string CheckState = "CheckState";
            /// <summary>
            /// The property that gets or sets a value indicating whether the <see cref="DXCheckBox"/> control is checked.
            /// Identifies the <see cref="DXCheckBox.Checked"/> property.
            /// </summary>
            public const string Checked = "Checked";
            /// <summary>
            /// The property that gets the text associated with the <see cref="DXCheckBox"/> control.
            /// Identifies the <see cref="DXCheckBox.Text"/> property.
            /// </summary>
            public const string Text = "Text";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckBox"/> class.
        /// </summary>
        public DXCheckBox() : this(null) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckBox"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXCheckBox(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCheckBox"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXCheckBox(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Sets or gets the state of the check box as a string.
        /// </summary>
        /// <remarks>
        /// <b>This API supports the .NET Framework infrastructure and is not intended to be used directly from your code.</b>
        /// </remarks>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override string CheckStateAsString {
            get {
                // Raw string form that the CheckState getter parses.
                return base.CheckStateAsString;
            }
            set {
                base.CheckStateAsString = value;
            }
        }

        /// <summary>
        /// Gets or sets the check state of the <see cref="DXCheckBox"/> control.
        /// </summary>
        public override CheckState CheckState {
            get {
                // The read is parsed from the string form, but the write goes through
                // base.CheckState. Changing either side must keep the string format the same.
                return CodedUIUtils.ConvertFromString<CheckState>(this.CheckStateAsString);
            }
            set {
                base.CheckState = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the <see cref="DXCheckBox"/> control is checked.
        /// </summary>
        public override bool Checked {
            // Checked and CheckState both go through the base implementation and describe the same
            // control.
            get { return base.Checked; }
            set { base.Checked = value; }
        }

        /// <summary>
        /// Gets the text associated with the <see cref="DXCheckBox"/> control.
        /// </summary>
        public new string Text { get { return base.Text; } }
    }
}
