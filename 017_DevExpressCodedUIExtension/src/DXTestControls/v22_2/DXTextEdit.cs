using DevExpress.Utils;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for text edit controls that have no specialized wrapper class. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXTextEdit : DXBaseEdit {
        ///<summary>
        /// Provides access to programmatically identifiable elements of the DevExpress text editors.
        ///</summary>
        public new class PropertyNames : DXBaseEdit.PropertyNames {
            /// <summary>
            /// The property that gets or sets the value supported by the edit.
            /// Identifies the <see cref="DXTextEdit.Value"/> property.
            /// </summary>
            /// <remarks>
            /// If the <b>Value property</b> returns <b>null</b>, the <see cref="DXTextEdit.Text">Text</see> property value is used instead.
            /// </remarks>
            public const string Value = "Value";
            /// <summary>
            /// The property that gets or sets the text error of the edit.
            /// Identifies the <see cref="DXTextEdit.Text"/> property.
            /// </summary>
            public const string Text = "Text";
            /// <summary>
            /// The property that gets or sets a value indicating the selection length of the edit.
            /// Identifies the <see cref="DXTextEdit.SelectionLength"/> property.
            /// </summary>
            public const string SelectionLength = "SelectionLength";
            /// <summary>
            /// The property that gets or sets a value indicating the selection start of the edit.
            /// Identifies the <see cref="DXTextEdit.SelectionStart"/> property.
            /// </summary>
            public const string SelectionStart = "SelectionStart";
            /// <summary>
            /// The property gets the error text of the edit.
            /// Identifies the <see cref="DXTextEdit.ErrorText"/> property.
            /// </summary>
            public const string ErrorText = "ErrorText";
        }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXTextEdit"/> class.
        /// </summary>
        public DXTextEdit() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXTextEdit"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        public DXTextEdit(UITestControl parent) : base(parent) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXTextEdit"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXTextEdit(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the value supported by the edit.
        /// </summary>
        /// <remarks>
        /// If the Value property returns <b>null</b>, the <see cref="Text">Text</see> property value is used instead.
        /// </remarks>
        public override object Value {
            // This forwards to the base implementation, which supplies the value.
            get {
                return base.Value;
            }
            set {
                base.Value = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating the selection length of the edit.
        /// </summary>
        public override int SelectionLength {
            // The length is passed through unchecked. For both parts of the selection in one step,
            // use SelectText.
            get { return base.SelectionLength; }
            set { base.SelectionLength = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating the selection start of the edit.
        /// </summary>
        public override int SelectionStart {
            get { return base.SelectionStart; }
            set { base.SelectionStart = value; }
        }

        /// <summary>
        /// Gets or sets text error of the edit.
        /// </summary>
        public override string Text {
            // The text is read and written through the base implementation.
            get { return base.Text; }
            set { base.Text = value; }
        }

        /// <summary>
        /// Gets the error text of the edit.
        /// </summary>
        public override string ErrorText {
            get {
                return base.ErrorText;
            }
        }

        /// <summary>
        /// Selects the specified text length from the specified start of the edit.
        /// </summary>
        /// <param name="selectionStart">Start of the text selection.</param>
        /// <param name="selectionLength">Length of the text selection.</param>
        public override void SelectText(int selectionStart, int selectionLength) {
            // Start and length are passed through as given. They are not checked against the text
            // length.
            base.SelectText(selectionStart, selectionLength);
        }
    }
}
