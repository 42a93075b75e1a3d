/*
 * Wraps a progress bar window. Its value is the control's Position property, read remotely as a
 * string, with an int view parsed from that string; Text, ValueAsString and Value are all
 * reachable by name through GetPropertyValue.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class ProgressBarControlTechnologyElement : DXTechnologyElement {
        public ProgressBarControlTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.ProgressBar;
            }
        }
        public override string ValueAsString {
            get {
                // ValueAsString reports Position, so ValueAsString and Value both follow the bar's
                // position.
                return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "Position");
            }
        }
        public int Value {
            get {
                return CodedUIUtils.ConvertFromString<int>(ValueAsString);
            }
        }
        public override object GetPropertyValue(string propertyName) {
            // Any other property name falls through to the base lookup.
            switch (propertyName) {
                case "Text":
                    return this.Text;
                case "ValueAsString":
                    return this.ValueAsString;
                case "Value":
                    return this.Value;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
