/*
 * Wraps a picture editor's window as an editor element whose control type is the standard Coded UI
 * Image type rather than a DX-specific type name.
 */
using System;
using System.Drawing;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PictureEditTechnologyElement : BaseEditTechnologyElement {
        public PictureEditTechnologyElement(IntPtr windowHandle): base(windowHandle){}
        public override string ControlTypeName {
            get { return Microsoft.VisualStudio.TestTools.UITesting.ControlType.Image.ToString(); }
        }
    }
}
