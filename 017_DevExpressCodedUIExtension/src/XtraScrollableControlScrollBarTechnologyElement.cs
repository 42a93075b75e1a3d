/*
 * Represents the vertical or horizontal built-in scroll bar of a scrollable control as an element
 * without its own window. One flag, chosen at construction, decides which side is queried. It
 * selects the class name, the name suffix, the remote value property and the remote rectangle
 * property. The class names are the ones XtraScrollableControlTechnologyElement matches when
 * searching for children.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class XtraScrollableControlScrollBarTechnologyElement : NotControlBasedTechnologyElement {
        protected bool isVerticalInternal;
        /// <summary>
        /// The parent must be the scrollable control element; isVertical is true for the vertical
        /// bar and false for the horizontal one.
        /// </summary>
        public XtraScrollableControlScrollBarTechnologyElement(XtraScrollableControlTechnologyElement parent, bool isVertical) : base(parent) {
            this.isVerticalInternal = isVertical;
        }
        public bool IsVertical {
            get { return isVerticalInternal; }
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.ScrollBarControl;
            }
        }
        public override string ClassName {
            get {
                if (this.IsVertical) {
                    return "XtraScrollableControlVerticalScroll";
                } 
                return "XtraScrollableControlHorizontalScroll";
            }
        }
        public int Value {
            get {
                int result = 0;
                // TryParse falls back to 0 when ValueAsString is null or not numeric.
                Int32.TryParse(this.ValueAsString, out result);
                return result;
            }
        }
        public override string ValueAsString {
            get {
                if (this.IsVertical) {
                    // Reads VerticalScroll.Value or HorizontalScroll.Value from the control as a
                    // string.
                    return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "VerticalScroll.Value");
                }
                return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "HorizontalScroll.Value");
            }
        }
        protected override string GetName() {
            if (this.IsVertical) {
                // For example, parent panel1 gives panel1VerticalScroll or panel1HorizontalScroll.
                return this.Parent.Name + "VerticalScroll";
            }
            return this.Parent.Name + "HorizontalScroll";
        }
        public override object GetPropertyValue(string propertyName) {
            // Value and ValueAsString are answered here; any other name goes to the base lookup.
            switch (propertyName) {
                case "Value":
                    return this.Value;
                case "ValueAsString":
                    return this.ValueAsString;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
        public override string ElementRectangleAsString {
            get {
                string rectString;
                // The rectangle string comes from the control's vscrollRect or hscrollRect
                // property, the same ones the parent uses for hit testing.
                if (this.IsVertical) {
                    rectString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "vscrollRect", new int[] { 36 });
                } else {
                    rectString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "hscrollRect", new int[] { 36 });
                }
                return rectString;
            }
        }
    }
}
