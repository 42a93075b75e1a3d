/*
 * Wraps a panel control's window as a Coded UI element reported with the Client control type; all
 * other behaviour comes from the DX base element.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PanelControlTechnologyElement : DXTechnologyElement {
        public PanelControlTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.Client;
            }
        }
    }
}
