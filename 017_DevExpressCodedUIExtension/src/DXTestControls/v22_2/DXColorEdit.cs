using DevExpress.Utils;
using System.Drawing;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.ColorPickEdit"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXColorEdit : DXBaseEdit {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXColorEdit"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXBaseEdit.PropertyNames{
            /// <summary>
            /// The property that gets or sets the color shown by the color edit.
            /// Identifies the <see cref="DXColorEdit.Value"/> property.
            /// </summary>
            public const string Value = "Value";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXColorEdit"/> class.
        /// </summary>
        public DXColorEdit() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXColorEdit"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXColorEdit(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXColorEdit"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXColorEdit(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets the color shown by the <see cref="DXColorEdit"/> control.
        /// </summary>
        public new Color Value {
            // This unboxes base.Value to Color. If the remote value is null, or is not a Color,
            // this throws instead of returning a default.
            get { return (Color)base.Value; }
            set { base.Value = value; }
        }
    }
}
