/*
 * Represents a single item of a radio group as an element without its own window, identified by
 * its index. The item counts as selected when the parent group's SelectedIndex equals that index.
 * Its bounds come from invoking the group's GetItemRectangle method remotely through a method
 * string built by reflection helpers.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class RadioGroupItemTechnologyElement : NotControlBasedTechnologyElement {
        /// <summary>
        /// The index becomes instanceInternal, used both in the name, for example group1Item[0],
        /// and in the Selected check.
        /// </summary>
        public RadioGroupItemTechnologyElement(DXTechnologyElement parent, int childIndex) : base(parent) {
            this.instanceInternal = childIndex;
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.RadioButton;
            }
        }
        public override string ClassName {
            get {
                return "RadioGroupItem";
            }
        }
        protected override string GetName() {
            return this.Parent.Name + "Item[" + this.instanceInternal.ToString() + "]";
        }
        public bool Selected {
            get {
                // Requires the parent to be a RadioGroupTechnologyElement, since the parent is
                // cast to it to read SelectedIndex.
                int selected = (this.Parent as RadioGroupTechnologyElement).SelectedIndex;
                if (selected == this.instanceInternal) {
                    return true;
                } else {
                    return false;
                }
            }
        }
        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "Selected":
                    return Selected;
                // Index reports ChildIndex.
                case "Index":
                    return ChildIndex;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
        public override string ElementRectangleAsString {
            get {
                // Builds a call string for GetItemRectangle with ChildIndex as its argument, then
                // runs it on the group's window. The reply is returned as the rectangle string.
                string getStringMethod = CodedUIUtils.GetMethodStringForHandleViaReflection("GetItemRectangle", new object[] { ChildIndex }, false);
                return IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).RunMethod(windowHandleInternal, getStringMethod, new int[] { 20 }, false);
            }
        }
    }
}
