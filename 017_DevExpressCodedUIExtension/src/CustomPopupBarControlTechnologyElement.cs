/*
 * Represents a popup bar whose parent in the element tree can be the link that opened it rather
 * than its window parent. When the remote popup reports an owner link, the owner bar is found by
 * its window handle. A link element on that bar then becomes this popup's parent, at hierarchy
 * level 1. Otherwise, normal parent resolution applies.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class CustomPopupBarControlTechnologyElement : CustomLinksControlTechnologyElement {

        public CustomPopupBarControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }
        protected bool SetParentLinkIfHasOwnerLink() {
            string ownerLinkName = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetNameOfLinkFromProperty(WindowHandle, "OwnerLink");
            if(ownerLinkName != null) {
                // The owner bar's handle arrives as a string and is converted to an int before
                // being wrapped in an IntPtr. A null at any step, or an element that is not a bar,
                // returns false.
                string ownerBarHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "OwnerLink.BarControl.Handle", new int[] { 20, 36, 20 });
                if(ownerBarHandle != null) {
                    IntPtr ownerBarHwnd = new IntPtr(CodedUIUtils.ConvertFromString<int>(ownerBarHandle));
                    CustomLinksControlTechnologyElement ownerBar = UIElementFactory.GetUIElement(ownerBarHwnd) as CustomLinksControlTechnologyElement;
                    if(ownerBar != null) {
                        this.parentInternal = new BarItemLinkTechnologyElement(ownerBar, ownerLinkName);
                        return true;
                    }
                }
            }
            return false;
        }
        protected override void SetParentAndHierarchyLevel() {
            // A parent that is already set skips the owner lookup and still gets hierarchy level 1
            // and the asked flag.
            if(this.parentInternal == null && !this.SetParentLinkIfHasOwnerLink()) {
                base.SetParentAndHierarchyLevel();
                return;
            }
            this.hierarchyLevelInternal = 1;
            this.wasParentAsked = true;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Menu; }
        }
        protected override string GetName() {
            return this.ClassName;
        }
    }
}
