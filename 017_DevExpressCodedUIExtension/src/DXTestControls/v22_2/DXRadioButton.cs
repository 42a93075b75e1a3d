using DevExpress.Utils;
using System;
using System.ComponentModel;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.Data.CodedUISupport;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.RadioGroup "/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXRadioButton : DXTestControl {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXRadioButton"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets or sets a value indicating whether the item is selected.
            /// Identifies the <see cref="DXRadioButton.Selected"/> property.
            /// </summary>
            public const string Selected = "Selected";
            /// <summary>
            /// The property that gets the index at which the RadioButton item is located.
            /// Identifies the <see cref="DXRadioButton.Index"/> property.
            /// </summary>
            public const string Index = "Index";
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXRadioButton"/> class.
        /// </summary>
        public DXRadioButton() : this(null) { }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXRadioButton"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
       
        public DXRadioButton(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXRadioButton"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXRadioButton(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets a value indicating whether the item is selected.
        /// </summary>
        public override bool Selected {
            get { return base.Selected; }
            set {
                // Selecting is done by setting the owning group's SelectedIndex to this item's
                // Index. If no group is found, the call does nothing.
                if (value) {
                    DXRadioGroup parent = null;
                    // The direct Container is tried first, and the parent lookup is used only when
                    // the Container is not a group.
                    if (Container is DXRadioGroup) {
                        parent = Container as DXRadioGroup;
                    } else {
                        parent = GetParentDXTestControl() as DXRadioGroup;
                    }
                    if (parent != null) {
                        parent.SelectedIndex = this.Index;
                        return;
                    }
                } else {
                    // Clearing a radio item on its own is not supported. Select another item
                    // instead.
                    throw new NotSupportedException();
                }
            }
        }
        /// <summary>
        /// Gets the index at which the RadioButton item is located.
        /// </summary>
        public override int Index {
            get {
                return base.Index;
            }
        }
    }
}
