/*
 * Wraps a track bar editor, also used for zoom track bars. Value is read remotely and parsed with
 * a fallback of 0. Zoom in and zoom out buttons are exposed as child elements in two ways: by a
 * hit test that asks the remote side which button lies under a point; and by a search for class
 * EditorButton whose name ends with the button's enum name, which applies only when this element's
 * class name is ZoomTrackBarControl.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class TrackBarControlTechnologyElement : BaseEditTechnologyElement {
        public TrackBarControlTechnologyElement(IntPtr windowHandle) : base(windowHandle) { }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.TrackBar;
            }
        }
        public int Value {
            get {
                int result = 0;
                // A null or non-numeric reply leaves result at 0, the same as a real value of 0.
                Int32.TryParse(IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GetPropertyFast(windowHandleInternal, "Value"), out result);
                return result;
            }
        }
        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "Value":
                    return Value;
                case "ValueAsString":
                    return ValueAsString;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // Converts the screen point in place to control-relative coordinates before the remote
            // hit test.
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            ZoomTrackBarButtons button = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetZoomTrackBarControlButton(WindowHandle, pointX, pointY);
            // ZoomTrackBarButtons.none means the point is not on a button, so the track bar itself
            // is returned.
            if (button != ZoomTrackBarButtons.none) {
                return new ZoomTrackBarControlButtonTechnologyElement(this, button);
            }
            return this;
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> result = new List<UITechnologyElement>();
            // Only a zoom track bar yields buttons here; plain track bars and other searches go to
            // the base search.
            if (this.ClassName == "ZoomTrackBarControl" && searchProperties.ClassName.Value == "EditorButton" && searchProperties.Name.Value != null) {
                // zoomIn is tested first, and a name ending with neither enum name adds nothing.
                // For example, a name ending in zoomOut yields the zoomOut button.
                if (searchProperties.Name.Value.EndsWith(ZoomTrackBarButtons.zoomIn.ToString())) {
                    result.Add(new ZoomTrackBarControlButtonTechnologyElement(this, ZoomTrackBarButtons.zoomIn));
                }
                else if (searchProperties.Name.Value.EndsWith(ZoomTrackBarButtons.zoomOut.ToString())) {
                    result.Add(new ZoomTrackBarControlButtonTechnologyElement(this, ZoomTrackBarButtons.zoomOut));
                }
            }
            if (result.Count == 0) {
                return base.GetChildren(searchProperties);
            }
            return result.ToArray();
        }
    }
}
