/*
 * Forwards hit tests on this window to the element of the owner control it reports. The owner
 * handle is read remotely over IPC, and if no usable handle comes back the window answers for
 * itself.
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class GalleryItemImagePopupFormTechnologyElement : DXTechnologyElement {
        public GalleryItemImagePopupFormTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            var ownerControlHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "OwnerControl.Handle", new int[] { 36, 20 });
            if(ownerControlHandle != null) {
                // The property arrives as a string and is parsed as a 32-bit int before it is
                // wrapped in an IntPtr.
                IntPtr ownerControlNativeHandle = new IntPtr(ownerControlHandle.ConvertFromString<int>());
                if(ownerControlNativeHandle != IntPtr.Zero) {
                    var ownerElement = UIElementFactory.GetUIElement(ownerControlNativeHandle);
                    return ownerElement.GetChildFromPoint(pointX, pointY);
                }
            }
            // Reached when the property is null or the parsed handle is zero.
            return this;
        }
    }
}
