using DevExpress.Utils;
using System;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Data.CodedUISupport;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.DateEdit"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXDateTimePicker : DXTextEdit {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXDateTimePicker"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTextEdit.PropertyNames {
            /// <summary>
            /// The property that gets or sets the date and time specified by the <see cref="DXDateTimePicker"/> control.
            /// Identifies the <see cref="DXDateTimePicker.DateTime"/> property.
            /// </summary>
            public const string DateTime = "DateTime";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXDateTimePicker"/> class.
        /// </summary>
        public DXDateTimePicker() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXDateTimePicker"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXDateTimePicker(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXDateTimePicker"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXDateTimePicker(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the date and time specified by the <see cref="DXDateTimePicker"/> control.
        /// </summary>
        public override DateTime DateTime {
            // This forwards to the base implementation so the property can be found through
            // PropertyNames.DateTime.
            get { return base.DateTime; }
            set { base.DateTime = value; }
        }
    }
}
