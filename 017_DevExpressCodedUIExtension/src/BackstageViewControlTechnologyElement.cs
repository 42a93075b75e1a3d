/*
 * Represents a backstage view control and creates its item elements on demand, either from a
 * hit-tested point or from a search by class name. For a point, screen coordinates are converted
 * to control-relative ones and the tested process returns the name of the item there. A null name
 * means no item is at that point, and the control itself is returned.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// Represents a <c>DevExpress</c> <b>BackstageViewControl</b>.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(true)]
    public class BackstageViewControlTechnologyElement : DXTechnologyElement {
        public BackstageViewControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            this.GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            string itemName = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetBackstageViewControlItemFromPoint(WindowHandle, pointX, pointY);
            if(itemName != null) {
                return new BackstageViewControlItemTechnologyElement(this, itemName);
            }
            return this;
        }
        public override Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            // A search for the item class builds the child from the searched name without checking
            // remotely that such an item exists.
            if(searchProperties.ClassName.Value == "BackstageViewControlItem") {
                return new Microsoft.VisualStudio.TestTools.UITest.Extension.UITechnologyElement[] { new BackstageViewControlItemTechnologyElement(this, searchProperties.Name.Value) };
            }
            return base.GetChildren(searchProperties);
        }
        public override bool NeedToBeFoundAgain() {
            return false;
        }
    }
}
