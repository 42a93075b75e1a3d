/*
 * Wraps a check edit for Coded UI, reading its check state, checked flag and name from the remote
 * application through the window handle. Each read is a separate remote call with no caching.
 * GetPropertyValue maps CheckStateAsString and Checked to those readers, and all other names go to
 * the base edit element.
 */
using DevExpress.Utils.CodedUISupport;


namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class CheckEditTechnologyElement : BaseEditTechnologyElement {
        public CheckEditTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.CheckBox; }
        }

        public string CheckStateAsString {
            get {
                // The raw remote string is returned unchanged. Only a null reply is replaced by
                // the error marker.
                string result = IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetPropertyFast(this.windowHandleInternal, "CheckState");
                if (result != null)
                    return result;
                else
                    return errorMessage;
            }
        }

        public bool Checked {
            get {
                string result = IpcConnectionHelper.GetRemoteObject(this.windowHandleInternal).GetPropertyFast(this.windowHandleInternal, "Checked");
                // Null means the remote value was unavailable, so it is reported as false.
                if (result == null)
                    return false;
                return CodedUIUtils.ConvertFromString<bool>(result);
            }
        }

        /// <summary>
        /// Name wins over Text, and Text wins over ClassName. For example, an unnamed control with
        /// text "Agree" is named "Agree", while one with neither a name nor text gets its class
        /// name.
        /// </summary>
        protected override string GetFriendlyName() {
            string name = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "Name");
            if (string.IsNullOrEmpty(name))
                name = Text;
            if (!string.IsNullOrEmpty(name))
                return name;
            return ClassName;
        }

        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "CheckStateAsString":
                    return CheckStateAsString;
                case "Checked":
                    return Checked;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
