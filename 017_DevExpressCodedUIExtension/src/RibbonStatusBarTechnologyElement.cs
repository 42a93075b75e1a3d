/*
 * Represents a ribbon status bar and exposes its item links and size grip as child elements. For
 * hit testing, a control-relative point goes to the tested process, which returns a link name and
 * an element type. Searches by class name build a link element or a size grip directly from the
 * search properties.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class RibbonStatusBarTechnologyElement : DXTechnologyElement {
        public RibbonStatusBarTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            BarElementTypes elementType;
            string linkName = IpcConnectionHelper.GetRemoteObject(WindowHandle).BarsMethods.GetLinkNameFromPoint(WindowHandle, pointX, pointY, out elementType);
            // A null link name returns the status bar itself; the border and arrow types are
            // checked only when a name came back.
            if(linkName != null) {
                if(elementType == BarElementTypes.CustomOuterBorder) {
                    return new SizeGripTechnologyElement(this);
                }
                if(elementType == BarElementTypes.OpenSubItemArrow) {
                    // For an item's drop-down arrow the arrow part is returned, wrapped around the
                    // link it belongs to.
                    return new BarItemOpenArrowTechnologyElement(new BarItemLinkTechnologyElement(this, linkName));
                }
                return new BarItemLinkTechnologyElement(this, linkName);
            }
            return this;
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> elementsList = new List<UITechnologyElement>();
            // Any other class name leaves the list empty and defers to the base search.
            if(searchProperties.ClassName.Value == "BarItem") {
                elementsList.Add(new BarItemLinkTechnologyElement(this, searchProperties.Name.Value));
            }
            else if(searchProperties.ClassName.Value == "SizeGrip") {
                elementsList.Add(new SizeGripTechnologyElement(this));
            }
            if(elementsList.Count > 0) {
                return elementsList.ToArray();
            }
            return base.GetChildren(searchProperties);
        }
        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.MenuBar;
            }
        }
    }
}
