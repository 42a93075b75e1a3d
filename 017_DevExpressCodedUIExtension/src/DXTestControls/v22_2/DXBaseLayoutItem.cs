using System.ComponentModel;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraLayout.BaseLayoutItem"/> objects. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXBaseLayoutItem : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXBaseLayoutItem"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that indicates whether a layout item should be rendered.
            /// Identifies the <see cref="DXBaseLayoutItem.Visible"/> property.
            /// </summary>
            public const string Visible = "Visible";
            /// <summary>
            /// The property that indicates whether the current Layout Item is expanded.
            /// Identifies the <see cref="DXBaseLayoutItem.Expanded"/> property.
            /// </summary>
            public const string Expanded = "Expanded";
            /// <summary>
            /// The property that gets a value specifying whether the layout item is selected in the current layout control.
            /// Identifies the <see cref="DXBaseLayoutItem.Selected"/> property.
            /// </summary>
            public const string Selected = "Selected";
            /// <summary>
            /// The property that gets the text associated with the item.
            /// Identifies the <see cref="DXBaseLayoutItem.Text"/> property.
            /// </summary>
            public const string Text = "Text";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXBaseLayoutItem"/> class.
        /// </summary>
        public DXBaseLayoutItem() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXBaseLayoutItem"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXBaseLayoutItem(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXBaseLayoutItem"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXBaseLayoutItem(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }
        /// <summary>
        /// Gets a value indicating whether the layout item is visible.
        /// </summary>
        public override bool Visible { get { return base.Visible; } }
        /// <summary>
        /// Gets a value indicating whether the layout item is expanded in the current layout control.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool Expanded { get { return base.Expanded; } }
        /// <summary>
        /// Gets a value specifying whether the layout item is selected in the current layout control.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool Selected { get { return base.Selected; } }
        /// <summary>
        /// Gets the text associated with the item.
        /// </summary>
        public override string Text { get { return base.Text; } }
        /// <summary>
        /// Makes a layout item visible in the tree view and scrolls its viewport to the item if necessary.
        /// </summary>
        public void MakeVisible() {
            // If the element is missing or of another type, the "as" cast gives null and the call
            // does nothing, without reporting an error.
            BaseLayoutItemTechnologyElement uiElement = GetProperty(PropertyNames.UITechnologyElement) as BaseLayoutItemTechnologyElement;
            if (uiElement != null)
                uiElement.MakeVisible();
        }
    }
}
