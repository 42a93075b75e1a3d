/*
 * Reads a vendor list box's items and selection from the application under test over an
 * interprocess connection keyed by the window handle. Every property asks again on each call and
 * keeps nothing between calls. Composite values are built from per-index calls: ItemsText comes
 * from ItemCount plus GetItemText, and SelectedItems from SelectedIndices plus GetItemText. An
 * item element holds only its list and index. Its name, such as "list1Item[2]", is what
 * GetChildren parses back to find the same item.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// A list box of the vendor's editors: its items, their texts and its selection, read from the control.
    /// </summary>
    [ComVisible(true)]
    public class BaseListBoxControlTechnologyElement : DXTechnologyElement {
        public BaseListBoxControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.List; }
        }

        public int ItemCount {
            // The application answers with a string, which is converted to an int here.
            get { return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "ItemCount")); }
        }

        /// <summary>The text the list shows for an item.</summary>
        public string GetItemText(int index) {
            // The remote method is named by a string built for reflection with the index as its
            // one argument, and the index is not range-checked on this side.
            return IpcConnectionHelper.GetRemoteObject(WindowHandle).RunMethod(WindowHandle, CodedUIUtils.GetMethodStringForHandleViaReflection("GetItemText", new object[] { index }, false), false);
        }

        public string[] ItemsText {
            // An empty list gives an empty array, and a list of n items costs n + 1 remote calls:
            // one for the count and one per item text.
            get { return Enumerable.Range(0, ItemCount).Select(GetItemText).ToArray(); }
        }

        public int SelectedIndex {
            get { return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "SelectedIndex")); }
        }

        public int[] SelectedIndices {
            get {
                // The count is read first, then each selected index by its own property path. With
                // two selected items the paths are "SelectedIndices[0]" and "SelectedIndices[1]".
                int count = CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "SelectedIndices.Count"));
                var indices = new int[count];
                for(int i = 0; i < count; i++)
                    indices[i] = CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "SelectedIndices[" + i + "]"));
                return indices;
            }
        }

        /// <summary>The selected indices joined by spaces, e.g. "0 3".</summary>
        public string SelectedIndicesAsString {
            get { return string.Join(" ", SelectedIndices); }
        }

        public string[] SelectedItems {
            // The texts follow the order in which the application lists the selected indices.
            get { return SelectedIndices.Select(GetItemText).ToArray(); }
        }

        /// <summary>The item under a point of the screen, or the list where there is none.</summary>
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // The coordinates are converted in place by reference, so the remote item lookup
            // receives the converted point.
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            int index = IpcConnectionHelper.GetRemoteObject(WindowHandle).XtraEditorsMethods.GetBaseListBoxControlItemIndex(WindowHandle, pointX, pointY);
            // A negative index means no item lies under the point.
            if(index >= 0)
                return new BaseListBoxControlItemTechnologyElement(this, index);
            return this;
        }

        /// <summary>An item named as its element names it ("list1Item[2]"), else the controls the list holds.</summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            // For the name "list1Item[2]" the text between "Item[" and "]" is "2". A missing
            // bracket, a non-numeric value or an index outside 0 to ItemCount - 1 falls through to
            // the base search.
            string indexText = Utilities.GetStringBetweenTwoSubstrings(searchProperties.Name.Value, "Item[", "]");
            int index;
            if(indexText != null && int.TryParse(indexText, out index) && index >= 0 && index < ItemCount)
                return new UITechnologyElement[] { new BaseListBoxControlItemTechnologyElement(this, index) };
            return base.GetChildren(searchProperties);
        }

        /// <summary>
        /// These names are served from the live properties above, and any other name goes to the
        /// base element.
        /// </summary>
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "ItemsText": return ItemsText;
                case "SelectedIndex": return SelectedIndex;
                case "SelectedIndices": return SelectedIndices;
                case "SelectedIndicesAsString": return SelectedIndicesAsString;
                case "SelectedItems": return SelectedItems;
                default: return base.GetPropertyValue(propertyName);
            }
        }
    }

    /// <summary>An item of a list box, known by its list and its index.</summary>
    [ComVisible(true)]
    public class BaseListBoxControlItemTechnologyElement : NotControlBasedTechnologyElement {
        public BaseListBoxControlItemTechnologyElement(DXTechnologyElement parent, int childIndex)
            : base(parent) {
            // This index is the one GetName writes into the item's name.
            instanceInternal = childIndex;
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.ListItem; }
        }

        public override string ClassName {
            get { return "ListBoxItem"; }
        }

        /// <summary>The list's name and the index, e.g. "list1Item[2]", which the list's child search reads back.</summary>
        protected override string GetName() {
            return Parent.Name + "Item[" + instanceInternal + "]";
        }

        public override string Text {
            get {
                var listBox = Parent as BaseListBoxControlTechnologyElement;
                // When the parent is not a list box element, the base text is used.
                return listBox == null ? base.Text : listBox.GetItemText(ChildIndex);
            }
        }

        public bool Selected {
            get {
                var listBox = Parent as BaseListBoxControlTechnologyElement;
                // Each read fetches the whole selection from the application again. A parent that
                // is not a list box counts as not selected.
                return listBox != null && listBox.SelectedIndices.Contains(ChildIndex);
            }
        }

        public override string ElementRectangleAsString {
            get {
                // The rectangle is returned as the text the application produces for the item at
                // this index.
                return IpcConnectionHelper.GetRemoteObject(WindowHandle).RunMethod(WindowHandle, CodedUIUtils.GetMethodStringForHandleViaReflection("GetItemRectangle", new object[] { ChildIndex }, false), false);
            }
        }

        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "Selected": return Selected;
                case "Index": return ChildIndex;
                case "Text": return Text;
                default: return base.GetPropertyValue(propertyName);
            }
        }
    }
}
