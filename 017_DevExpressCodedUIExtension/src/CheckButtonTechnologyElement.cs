/*
 * Exposes a check button to Coded UI, reading its state from the application under test. Each
 * property read asks the remote object bound to the window handle for a string value and converts
 * it, with no caching between calls. GetPropertyValue sends Text and Checked to these readers and
 * passes every other name to the base element.
 */
using DevExpress.Utils.CodedUISupport;


namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class CheckButtonTechnologyElement : DXTechnologyElement {
        public CheckButtonTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.CheckButton; }
        }

        public bool Checked {
            get {
                // A null reply from the remote side is reported as unchecked instead of being
                // handed to the converter.
                string result = IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetPropertyFast(this.windowHandleInternal, "Checked");
                if (result == null)
                    return false;
                return CodedUIUtils.ConvertFromString<bool>(result);
            }
        }

        /// <summary>
        /// When the remote Name comes back null or empty, the caller gets Text, or ClassName if
        /// Text is empty or equals the error marker. Otherwise the Name property is returned.
        /// </summary>
        protected override string GetFriendlyName() {
            string name = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "Name");
            if (name == null || name == string.Empty) {
                string text = this.Text;
                if (text != null && text != string.Empty && text != this.errorMessage)
                    return text;
                {
                    return ClassName;
                }
            }

            return Name;
        }

        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "Text":
                    return this.Text;
                case "Checked":
                    return Checked;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
