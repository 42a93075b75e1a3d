/*
 * Represents an application-menu file label window and exposes its inner button as a separate
 * child element. Hit testing converts a screen point to control coordinates and checks it against
 * the button rectangle, which is read over IPC from the tested process. A search by the button's
 * class name returns a new button element directly. Text and the friendly name are read from
 * remote properties, with fallbacks.
 */
using System;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Drawing;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class AppMenuFileLabelTechnologyElement : DXTechnologyElement {
        public AppMenuFileLabelTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // Converts the coordinates in place so they share an origin with the rectangle fetched
            // below.
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            Rectangle buttonRect = CodedUIUtils.ConvertFromString<Rectangle>(this.ButtonRectAsString);
            if(buttonRect.Contains(new Point(pointX, pointY))) {
                return new AppMenuFileLabelButtonTechnologyElement(this);
            }
            return this;
        }
        public string ButtonRectAsString {
            get {
                // Reads the remote ViewInfo.ButtonRect property as a string;
                // AppMenuFileLabelButtonTechnologyElement also uses this string for its own
                // bounds.
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "ViewInfo.ButtonRect", new int[] { 36, 20 });
            }
        }
        public override string Text {
            get {
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Text");
            }
        }
        /// <summary>
        /// Tries Text, then Caption, then Description, and keeps the first one that is neither null
        /// nor empty. If all three are null or empty, the base friendly name is used.
        /// </summary>
        protected override string GetFriendlyName() {
            string text = this.Text;
            if(string.IsNullOrEmpty(text)) {
                text = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Caption");
                if(string.IsNullOrEmpty(text)) {
                    text = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetPropertyFast(WindowHandle, "Description");
                    if(string.IsNullOrEmpty(text)) {
                        return base.GetFriendlyName();
                    }
                }
            }
            return text;
        }
        public override object GetPropertyValue(string propertyName) {
            if(propertyName == "Text") {
                return this.Text;
            }
            return base.GetPropertyValue(propertyName);
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            if(searchProperties.ClassName.Compare("AppMenuFileLabelButton")) {
                return new AppMenuFileLabelButtonTechnologyElement[] { new AppMenuFileLabelButtonTechnologyElement(this) };
            }
            return base.GetChildren(searchProperties);
        }
    }
}
