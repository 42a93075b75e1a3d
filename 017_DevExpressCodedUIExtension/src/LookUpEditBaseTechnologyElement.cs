/*
 * Exposes a lookup edit whose selected index comes from the remote grid methods. Edit value change
 * listening is turned on only when the edit sits in a ribbon.
 */
using DevExpress.Utils.CodedUISupport;


namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class LookUpEditBaseTechnologyElement : PopupBaseEditTechnologyElement {
		public LookUpEditBaseTechnologyElement(System.IntPtr windowHandle)
			: base(windowHandle) {
			// Parent is checked inside the constructor, so only edits whose parent resolves to a
			// ribbon element register with the observer.
			if(this.Parent is RibbonControlTechnologyElement)
				EditValueChangedEventObserver.Observer.ListenEditValueChangedEvent(windowHandle);
		}

		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.LookUpEdit; }
		}

		public virtual string AutoSearchText {
			get {
				string result = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "AutoSearchText");
				if(result == null) return this.errorMessage;
				return result;
			}
		}
		public virtual int SelectedIndex {
			get {
                // The grid method's reply is returned as the index directly, with no string
                // conversion.
                return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GridMethods.GetSetLookUpEditSelectedIndex(this.WindowHandle, 0, false);
            }
		}
		public override object GetPropertyValue(string propertyName) {
			if(propertyName == "SelectedIndex") {
				return this.SelectedIndex;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
