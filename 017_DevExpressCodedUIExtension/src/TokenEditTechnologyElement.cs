/*
 * Represents a token edit control as a custom-type element whose child search can open its popup,
 * and whose text is read remotely as EditText.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension
{
	[ComVisible(true)]
	public class TokenEditTechnologyElement : BaseEditTechnologyElement {
		const string PopupFormClassName = "TokenEditPopupForm";
		public TokenEditTechnologyElement(IntPtr windowHandle)
			: base(windowHandle) {
		}

		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.Custom; }
		}
		/// <summary>
		/// A search for the popup form's class name asks the remote side for the popup handle,
		/// opening the popup if needed, and retries once after WaitForApplication(20). A popup that
		/// is found is returned as the only child; other searches, and a popup that never appears,
		/// fall back to the base search.
		/// </summary>
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			if(searchProperties.ClassName.Value == PopupFormClassName) {
				var popupHandle = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPopupHandleOrOpenPopup(windowHandleInternal);
				if(popupHandle == IntPtr.Zero) {
					Utilities.WaitForApplication(20);
					popupHandle = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPopupHandleOrOpenPopup(windowHandleInternal);
				}
				if(popupHandle != IntPtr.Zero) {
					var resultTreeElement = UIElementFactory.GetUIElement(popupHandle);
					return new UITechnologyElement[] { resultTreeElement };
				}
			}
			return base.GetChildren(searchProperties);
		}
		/// <summary>
		/// Text comes from the remote EditText property.
		/// </summary>
		public override string Text {
			get {
				return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "EditText");
			}
		}
	}
}
