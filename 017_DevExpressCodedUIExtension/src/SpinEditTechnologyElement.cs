/*
 * Wraps a spin editor as a button-edit element whose Value is read remotely and converted to
 * decimal, so tests see a number rather than a string.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class SpinEditTechnologyElement : ButtonEditTechnologyElement {
        public SpinEditTechnologyElement(IntPtr windowHandle): base(windowHandle){}
        public override object Value {
            get {
                string valueString = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "Value");
                // The decimal is returned boxed as object, matching the type of the overridden
                // property.
                return CodedUIUtils.ConvertFromString<decimal>(valueString);
            }
        }
    }
}
