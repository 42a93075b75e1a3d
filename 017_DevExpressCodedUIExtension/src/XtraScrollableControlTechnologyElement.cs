/*
 * Wraps a scrollable container and exposes its built-in scroll bars. The horizontal and vertical
 * scroll values are read remotely with a fallback of 0. Scroll bar children come from a search on
 * the class name XtraScrollableControlVerticalScroll or XtraScrollableControlHorizontalScroll,
 * only when that bar is reported visible. They also come from a hit test that checks the point
 * against the remote vscrollRect and hscrollRect rectangles. Anything else goes to the base class.
 */
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class XtraScrollableControlTechnologyElement : DXTechnologyElement {
        public XtraScrollableControlTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.ScrollableControl;
            }
        }
        public virtual int HScrollBarValue {
            get {
                int hScrollValue = 0;
                // TryParse leaves 0 for null or non-numeric replies, so 0 also covers an
                // unreadable value.
                Int32.TryParse(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "HorizontalScroll.Value"), out hScrollValue);
                return hScrollValue;
            }
        }
        public virtual int VScrollBarValue {
            get {
                int vScrollValue = 0;
                // Uses the same fallback to 0 as HScrollBarValue.
                Int32.TryParse(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "VerticalScroll.Value"), out vScrollValue);
                return vScrollValue;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            // Routes the two scroll value names to their getters; other names go to the base
            // lookup.
            switch (propertyName) {
                case "HScrollBarValue":
                    return this.HScrollBarValue;
                case "VScrollBarValue":
                    return this.VScrollBarValue;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> result = new List<UITechnologyElement>();
            if (searchProperties.ClassName.Value == "XtraScrollableControlVerticalScroll") {
                // Visibility is compared as a string against the string form of true from
                // CodedUIUtils, so the reply must use that same format to match.
                if (IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "VerticalScroll.Visible") == CodedUIUtils.ConvertToString(true)) {
                    result.Add(new XtraScrollableControlScrollBarTechnologyElement(this, true));
                }
            }
            else if (searchProperties.ClassName.Value == "XtraScrollableControlHorizontalScroll") {
                if (IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "HorizontalScroll.Visible") == CodedUIUtils.ConvertToString(true)) {
                    result.Add(new XtraScrollableControlScrollBarTechnologyElement(this, false));
                }
            }
            // A hidden scroll bar or an unrelated class name leaves the list empty and defers to
            // the base search.
            if (result.Count == 0) {
                return base.GetChildren(searchProperties);
            }
            return result.ToArray();
        }
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // Makes the point relative to the control so it can be compared against the scroll bar
            // rectangles.
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            string vscrollRectString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "vscrollRect", new int[] { 36 });
            string hscrollRectString = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "hscrollRect", new int[] { 36 });
            // Rectangle.Empty has zero size and contains no point, so a missing rectangle string
            // means that bar cannot be hit.
            Rectangle vRect = Rectangle.Empty;
            Rectangle hRect = Rectangle.Empty;
            if (vscrollRectString != null) {
                vRect = (Rectangle)CodedUIUtils.ConvertFromString(vscrollRectString, typeof(Rectangle));
            }
            if (hscrollRectString != null) {
                hRect = (Rectangle)CodedUIUtils.ConvertFromString(hscrollRectString, typeof(Rectangle));
            }
            // The vertical bar is tested first, so a point inside both rectangles returns the
            // vertical bar.
            if (vRect.Contains(new Point(pointX, pointY))) {
                return new XtraScrollableControlScrollBarTechnologyElement(this, true);
            }
            else if (hRect.Contains(new Point(pointX, pointY))) {
                return new XtraScrollableControlScrollBarTechnologyElement(this, false);
            }
            // A point in neither rectangle returns the control itself.
            return this;
        }
    }
}
