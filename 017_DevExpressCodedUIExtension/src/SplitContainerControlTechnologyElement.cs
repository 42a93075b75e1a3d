/*
 * Wraps a split container and exposes its SplitterPosition, read remotely and parsed as an int,
 * through GetPropertyValue.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class SplitContainerControlTechnologyElement : DXTechnologyElement {
        public SplitContainerControlTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.SplitContainerControl;
            }
        }
        public int SplitterPosition {
            get {
                // Stays -1 when the read or the parse fails. The empty catch swallows any
                // exception, including int.Parse failing on a null or non-numeric reply.
                int result = -1;
                try {
                    result = int.Parse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "SplitterPosition"));
                } catch {
                }
                return result;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            if (propertyName == "SplitterPosition") {
                return SplitterPosition;
            }
            return base.GetPropertyValue(propertyName);
        }
    }
}
