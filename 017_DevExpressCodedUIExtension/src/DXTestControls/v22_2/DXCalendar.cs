using System;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Data.CodedUISupport;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.Calendar"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXCalendar : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXCalendar"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets or sets the date and time to be displayed by the <see cref="DXCalendar"/> control.
            /// Identifies the <see cref="DXCalendar.DateTime"/> property.
            /// </summary>
            public const string DateTime = "DateTime";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCalendar"/> class.
        /// </summary>
        public DXCalendar() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCalendar"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXCalendar(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCalendar"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXCalendar(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the date and time to be displayed by the <see cref="DXCalendar"/> control.
        /// </summary>
        public override DateTime DateTime {
            // This override only forwards to the base implementation. It exists so the property
            // can be reached on this wrapper type and matched by PropertyNames.DateTime.
            get { return base.DateTime; }
            set { base.DateTime = value; }
        }
    }
}
