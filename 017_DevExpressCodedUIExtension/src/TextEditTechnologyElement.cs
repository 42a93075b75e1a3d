/*
 * Wraps a text editor and adds the caret selection. SelectionStart and SelectionLength are each
 * read remotely, parsed as int, and reachable by name through GetPropertyValue.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class TextEditTechnologyElement : BaseEditTechnologyElement {
        public TextEditTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public virtual int SelectionStart {
            get {
                // Any failure, in the remote call or in Int32.Parse on a null or non-numeric
                // reply, yields -1, which lies outside the range of a real position.
                try {
                    return Int32.Parse(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "SelectionStart"));
                } catch {
                    return -1;
                }
            }
        }
        public virtual int SelectionLength {
            get {
                // Uses the same -1 fallback as SelectionStart.
                try {
                    return Int32.Parse(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "SelectionLength"));
                } catch {
                    return -1;
                }
            }
        }
        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "SelectionStart":
                    return this.SelectionStart;
                case "SelectionLength":
                    return this.SelectionLength;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
