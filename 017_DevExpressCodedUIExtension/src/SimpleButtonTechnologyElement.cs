/*
 * Wraps a simple button, exposes its Text through GetPropertyValue, and uses the button text as
 * its friendly name when there is any.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class SimpleButtonTechnologyElement : DXTechnologyElement {
        public SimpleButtonTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.Button;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            if (propertyName == "Text") {
                return Text;
            }
            return base.GetPropertyValue(propertyName);
        }
        protected override string GetFriendlyName() {
            string text = Text;
            // Text that is empty or equal to errorMessage is treated as no text, and the base
            // friendly name is used.
            if (!string.IsNullOrEmpty(text) && text != errorMessage) {
                return text;
            }
            return base.GetFriendlyName();
        }
    }
}
