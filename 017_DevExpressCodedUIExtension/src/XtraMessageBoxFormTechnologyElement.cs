/*
 * Wraps a message box form as a Window element. Its name is the message caption read remotely,
 * falling back to the class name. Its Text is the message text, and hit testing inside it uses the
 * remote GetXtraFormElementFromPoint helper.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class XtraMessageBoxFormTechnologyElement : BaseFormTechnologyElement {
        public XtraMessageBoxFormTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.Window;
            }
        }
        protected override string GetName() {
            string caption = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Message.caption", new int[] { 36, 36 });
            // Both null and empty captions fall back to ClassName, so an untitled box still has a
            // name.
            if (caption != string.Empty && caption != null) {
                return caption;
            }
            return this.ClassName;
        }
        protected override FormElementInfo GetChildInfoFromPoint(int pointX, int pointY) {
            // Replaces the base form's point lookup with the message-box call on the remote side.
            return IpcConnectionHelper.GetRemoteObject(WindowHandle).UtilsMethods.GetXtraFormElementFromPoint(WindowHandle, pointX, pointY);
        }
        public override string Text {
            get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Message.Text", new int[] { 36, 20 }); }
        }
        public override object GetPropertyValue(string propertyName) {
            // Routes Text to the message text getter; other names go to the base.
            if (propertyName == "Text") {
                return Text;
            }
            return base.GetPropertyValue(propertyName);
        }
    }
}
