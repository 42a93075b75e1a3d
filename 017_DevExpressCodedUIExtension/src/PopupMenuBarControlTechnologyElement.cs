/*
 * A popup menu bar that keeps all the behavior of its popup base, including owner-link parenting,
 * and only reports its own class name.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PopupMenuBarControlTechnologyElement : CustomPopupBarControlTechnologyElement {

        public PopupMenuBarControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }
        public override string ClassName {
            get { return "PopupMenuBarControl"; }
        }
    }
}
