/*
 * Exposes a tree list's customization list box and finds its column items either by screen point
 * or by search properties. Point lookups ask the remote process for the item under the point. Name
 * lookups build an item element that fetches its info when it is first read.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListCustomizationListBoxTechnologyElement : BaseListBoxControlTechnologyElement {
        public TreeListCustomizationListBoxTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) { }

        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // Converts the screen coordinates to coordinates relative to the list box before the
            // remote hit test.
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            TreeListCustomizationListBoxItemInfo itemInfo = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetTreeListCustomizationListBoxItemInfo(this.WindowHandle, pointX, pointY);
            // A null column name means no item is under the point, so the list box itself is
            // returned.
            if (itemInfo.ColumnName != null)
                return new TreeListCustomizationListBoxItemTechnologyElement(this, itemInfo);
            return this;
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> elements = new List<UITechnologyElement>();
            if (searchProperties.ClassName.Value == "TreeListCustomizationListBoxItem")
                elements.Add(new TreeListCustomizationListBoxItemTechnologyElement(this, searchProperties.Name.Value));
            // Searches for any other class name fall back to the base list box children.
            if (elements.Count == 0) return base.GetChildren(searchProperties);
            return elements.ToArray();
        }
        public IntPtr TreeListHandle {
            get {
                // Same remote read as the item element's TreeListHandle, converting the returned
                // string to an int-based pointer.
                string value = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "TreeList.Handle", new int[] { 36, 20 });
                return new IntPtr(CodedUIUtils.ConvertFromString<int>(value));
            }
        }
    }
}
