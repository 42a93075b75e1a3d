/*
 * Wraps a time editor reported with the date-time control type. The constructor registers the
 * editor's window with EditValueChangedEventObserver. Time is read remotely as a string and
 * DateTime is parsed from it, while the base EditValue is cut down to its time-of-day part.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class TimeEditTechnologyElement : ButtonEditTechnologyElement {
        public TimeEditTechnologyElement(IntPtr windowHandle) : base(windowHandle) {
            // Registers at construction, so each new element for this window subscribes again.
            EditValueChangedEventObserver.Observer.ListenEditValueChangedEvent(windowHandle);
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.DateTimeEdit;
            }
        }
        public virtual string Time {
            get {
                string time = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "Time");
                // A null reply becomes errorMessage, which DateTime then passes to the parser.
                if (time != null) {
                    return time;
                }
                return errorMessage;
            }
        }
        public virtual DateTime DateTime {
            get {
                return CodedUIUtils.ConvertFromString<DateTime>(this.Time);
            }
        }
        public override string EditValue {
            get {
                return ConvertDateTimeStringToTimeString(base.EditValue);
            }
        }
        /// <summary>
        /// Parses the string as a DateTime and returns only its TimeOfDay, formatted by
        /// CodedUIUtils. For example, a value at half past ten on any day becomes the string for
        /// the TimeSpan 10:30:00. If parsing fails, the input string is returned unchanged.
        /// </summary>
        public string ConvertDateTimeStringToTimeString(string dateTimeString) {
            try {
                DateTime dateTime = CodedUIUtils.ConvertFromString<DateTime>(dateTimeString);
                TimeSpan timeOfDay = dateTime.TimeOfDay;
                return CodedUIUtils.ConvertToString(timeOfDay);
            } catch {
                return dateTimeString;
            }
            
        }
        public override object GetPropertyValue(string propertyName) {
            if (propertyName == "DateTime") {
                return this.DateTime;
            }
            return base.GetPropertyValue(propertyName);
        }
    }
}
