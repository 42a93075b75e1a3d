/*
 * Wraps a date edit for Coded UI and starts listening for its edit value changes as soon as it is
 * created. DateTimeAsString and EditValue both pass the remote string through
 * ConvertDateTimeStringToDateString, which may drop the time part depending on the editor's Vista
 * settings. DateTime parses that result back into a DateTime.
 */
using System;
using DevExpress.Utils.CodedUISupport;


namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class DateEditTechnologyElement : PopupBaseEditTechnologyElement {
        public DateEditTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
            EditValueChangedEventObserver.Observer.ListenEditValueChangedEvent(windowHandle);
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.DateTimeEdit; }
        }

        public virtual string DateTimeAsString {
            get {
                string result = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "DateTime");
                return ConvertDateTimeStringToDateString(result);
            }
        }

        public override string EditValue {
            get {
                string result = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "EditValue");
                return ConvertDateTimeStringToDateString(result);
            }
        }

        public string ConvertDateTimeStringToDateString(string dateTimeString) {
            // Null or empty input returns null before any remote call is made.
            if (dateTimeString == null || dateTimeString == string.Empty)
                return null;
            string vistaDisplayModeString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Properties.VistaDisplayMode");
            string vistaEditTimeString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Properties.VistaEditTime");
            // The full date and time string is kept only when the editor shows time. That requires
            // VistaDisplayMode True, or Default on Vista, together with VistaEditTime True. If
            // either property cannot be read, this check is skipped.
            if (vistaDisplayModeString != null && vistaEditTimeString != null) {
                DevExpress.Utils.DefaultBoolean vistaDisplayMode = CodedUIUtils.ConvertFromString<DevExpress.Utils.DefaultBoolean>(vistaDisplayModeString);
                DevExpress.Utils.DefaultBoolean vistaEditTime = CodedUIUtils.ConvertFromString<DevExpress.Utils.DefaultBoolean>(vistaEditTimeString);
                if (vistaDisplayMode == DevExpress.Utils.DefaultBoolean.True || (vistaDisplayMode == DevExpress.Utils.DefaultBoolean.Default && Utilities.IsVista))
                    if (vistaEditTime == DevExpress.Utils.DefaultBoolean.True)
                        return dateTimeString;
            }
            // Otherwise the time is cut off: a value of 2:30 PM on a given day comes back as that
            // day at midnight. A string that fails to convert is returned unchanged.
            try {
                System.DateTime dt = CodedUIUtils.ConvertFromString<System.DateTime>(dateTimeString);
                System.DateTime d = dt.Date;
                return CodedUIUtils.ConvertToString(d);
            }
            catch {
                return dateTimeString;
            }
        }

        public virtual System.DateTime DateTime {
            get {
                return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<System.DateTime>(DateTimeAsString);
            }
        }

        public override object GetPropertyValue(string propertyName) {
            // Only DateTime is handled here, and every other name goes to the popup edit base.
            if (propertyName == "DateTime")
                return DateTime;
            return base.GetPropertyValue(propertyName);
        }
    }
}
