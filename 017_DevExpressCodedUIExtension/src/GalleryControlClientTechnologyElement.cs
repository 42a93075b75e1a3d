/*
 * Represents a standalone gallery control for Coded UI tests and answers hit tests and child
 * searches by querying the tested process over IPC. If the remote side reports an item caption
 * under a point, the hit test returns a gallery item element; otherwise it uses the base lookup.
 * Naming defers to the parent element whenever one exists.
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class GalleryControlClientTechnologyElement : DXTechnologyElement {
        public GalleryControlClientTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }

        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // The point is copied before the in-place conversion to control-relative coordinates,
            // so the base fallback below still receives the original screen point.
            int x = pointX, y = pointY;
            GetRelativePointFromScreenPoint(ref x, ref y);
            string groupName;
            var itemName = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetGalleryItemCaptionFromPoint(WindowHandle, x, y, out groupName);
            // A null caption means the remote side found no item under the point; the group name
            // is used only when a caption came back.
            if(itemName != null)
                return new GalleryItemTechnologyElement(this, groupName, itemName);
            return base.GetChildFromPoint(pointX, pointY);
        }
        protected override string GetName() {
            if(Parent != null)
                return Parent.Name;
            return base.GetName();
        }
        protected override string GetFriendlyName() {
            if(Parent != null)
                return Name;
            return base.FriendlyName;
        }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Gallery; }
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            // The group element is built from the requested name alone, with no remote query here.
            if(searchProperties.ClassName.Value == TestControlsHelper.DXControlTypes.GalleryItemGroup)
                return new GalleryItemGroupTechnologyElement[] { new GalleryItemGroupTechnologyElement(this, searchProperties.Name.Value) };
            return base.GetChildren(searchProperties);
        }
    }
}
