/*
 * Extends the button-edit element for editors with a drop-down popup. The popup's size and open
 * state are read from the remote process. When a search asks for a child whose name ends in
 * PopupForm, it fetches or opens the popup window and returns it as a
 * PopupBaseFormTechnologyElement; any other search falls through to the base class.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Threading;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PopupBaseEditTechnologyElement : ButtonEditTechnologyElement {
        public PopupBaseEditTechnologyElement(IntPtr windowHandle): base(windowHandle){}
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.PopupEdit; }
        }
        public string PopupSizeAsString {
            get { return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "PopupForm.Size", new int[] { 36, 20 }); }
        }
        public bool IsPopupOpen {
            // The remote reply is a string, which CodedUIUtils converts to bool.
            get { return CodedUIUtils.ConvertFromString<bool>(IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "IsPopupOpen")); }
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> result = new List<UITechnologyElement>();
            // The null check comes before EndsWith, so a search without a name skips the popup
            // path.
            if (searchProperties.Name.Value != null && searchProperties.Name.Value.EndsWith("PopupForm")) {
                IntPtr popupHandle = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPopupHandleOrOpenPopup(windowHandleInternal);
                // If the first request returns no handle, it waits 50 ms and asks once more,
                // giving the popup time to appear. A second failure leaves the result empty.
                if (popupHandle == IntPtr.Zero) {
                    Thread.Sleep(50);
                    popupHandle = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPopupHandleOrOpenPopup(windowHandleInternal);
                }
                if (popupHandle != IntPtr.Zero) {
                    result.Add(new PopupBaseFormTechnologyElement(popupHandle));
                }
            }
            // An empty result, from a non-matching name or from no popup handle, defers to the
            // base search.
            if (result.Count == 0) {
                return base.GetChildren(searchProperties);
            }
            return result.ToArray();
        }
        public override object GetPropertyValue(string propertyName) {
            // Routes the PopupSizeAsString property name to its getter; other names go to the
            // base.
            if (propertyName == "PopupSizeAsString") {
                return PopupSizeAsString;
            }
            return base.GetPropertyValue(propertyName);
        }
    }
}
