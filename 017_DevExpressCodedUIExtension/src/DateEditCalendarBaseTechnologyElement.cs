/*
 * Exposes the calendar inside a date edit's popup and reads its date from the remote application.
 * The owning DateEdit is found through the parent popup form. DateTime converts the raw DateTime
 * string, and GetPropertyValue maps Text, ValueAsString and DateTime.
 */
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class DateEditCalendarBaseTechnologyElement : DXTechnologyElement {
		DateEditTechnologyElement dateEdit = null;
		public DateEditCalendarBaseTechnologyElement(System.IntPtr windowHandle)
			: base(windowHandle) {
		}

		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.Calendar; }
		}

		public virtual DateEditTechnologyElement DateEdit {
			get {
				// Only a non-null result is kept, so the lookup repeats on each call until an
				// owning date edit is found.
				if(this.dateEdit == null)
					if(this.Parent is PopupBaseFormTechnologyElement)
						this.dateEdit = (this.Parent as PopupBaseFormTechnologyElement).OwnerEdit as DateEditTechnologyElement;
				return this.dateEdit;
			}
		}
 
		public virtual string DateTimeAsString {
			get { return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "DateTime"); }
		}

		public virtual System.DateTime DateTime {
			get {
				return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<System.DateTime>(DateTimeAsString);
			}
		}

		public override object GetPropertyValue(string propertyName) {
			switch (propertyName) {
				case "Text":
					return this.Text;
				case "ValueAsString":
					return DateTimeAsString;
				case "DateTime":
					return DateTime;
				default:
					return base.GetPropertyValue(propertyName);
			}
		}
	}
}
