/*
 * Exposes an editor control to Coded UI tests by reading its state from the tested process over
 * IPC. Each getter asks IpcConnectionHelper's remote object for this window handle for one
 * property path. GetPropertyValue maps test-facing property names onto those getters and hands any
 * other name to the base element.
 */
using System;
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public abstract class BaseEditTechnologyElement : DXTechnologyElement {
		public BaseEditTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}
		public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.Edit; } }
		public virtual string OldEditValue {
			get {
				return IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "OldEditValue");
			}
		}
		public virtual string EditValue {
			get {
				return IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "EditValue");
			}
		}
		/// <summary>
		/// Value is rebuilt on this side: EditValue arrives as a string and is converted using the
		/// type name that EditValueType reports, so each access makes both remote reads.
		/// </summary>
		public virtual object Value {
			get { return CodedUIUtils.ConvertFromString(this.EditValue, this.EditValueType); }
		}
		public virtual string EditValueType {
			get {
				// The path calls GetType on the remote value, so it goes through GetProperty
				// rather than GetPropertyFast.
				return IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetProperty(windowHandleInternal, "EditValue.GetType().FullName");
			}
		}
		public virtual string ErrorText {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "ErrorText");
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "Text": return this.Text;
				// ValueAsString returns the raw string form, while Value returns the converted
				// object.
				case "ValueAsString": return this.EditValue;
				case "Value": return this.Value;
				case "ErrorText": return this.ErrorText;
				default: return base.GetPropertyValue(propertyName);
			}
		}
	}
}
