/*
 * Represents one column entry in a tree list's customization list box, keyed by column name. Most
 * properties refresh the entry over IPC through ItemInfo. ItemInfo asks the remote process for the
 * item by column name and replaces the cached info, so index, caption, rectangle and visible index
 * follow the current state. The name-based constructor starts with only the column name set, while
 * the other starts from info already fetched.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class TreeListCustomizationListBoxItemTechnologyElement : NotControlBasedTechnologyElement {
        /// <summary>
        /// Cached item info; its ColumnName is the lookup key for every refresh through ItemInfo,
        /// so it has to stay set.
        /// </summary>
        protected TreeListCustomizationListBoxItemInfo itemInfoInternal;
        public TreeListCustomizationListBoxItemTechnologyElement(TreeListCustomizationListBoxTechnologyElement parent, TreeListCustomizationListBoxItemInfo itemInfo)
            : base(parent) {
            this.itemInfoInternal = itemInfo;
        }
        public TreeListCustomizationListBoxItemTechnologyElement(TreeListCustomizationListBoxTechnologyElement parent, string columnName)
            : base(parent) {
            itemInfoInternal = new TreeListCustomizationListBoxItemInfo();
            itemInfoInternal.ColumnName = columnName;
        }
        protected override string GetName() {
            return itemInfoInternal.ColumnName;
        }
        public override string ClassName {
            get { return "TreeListCustomizationListBoxItem"; }
        }
        /// <summary>
        /// Refreshes the item info and stores its index in instanceInternal before returning it.
        /// </summary>
        public override int ChildIndex {
            get {
                instanceInternal = ItemInfo.Index;
                return instanceInternal.Value;
            }
        }
        public override string Text {
            get {
                // Uses the cached caption when it has a value and otherwise refreshes from the
                // remote side, so an item built by name fetches its caption on first use.
                return itemInfoInternal.ColumnCaption.HasValue ? itemInfoInternal.ColumnCaption.Value : ItemInfo.ColumnCaption.Value;
            }
        }
        protected override string GetFriendlyName() {
            friendlyNameInternal = Text;
            // Falls back to the column name when the caption is null or empty.
            if(string.IsNullOrEmpty(friendlyNameInternal)) friendlyNameInternal = this.Name;
            return friendlyNameInternal;
        }
        public TreeListCustomizationListBoxItemInfo ItemInfo {
            get {
                itemInfoInternal = IpcConnectionHelper.GetRemoteObject(WindowHandle).TreeListMethods.GetTreeListCustomizationListBoxItemInfo(WindowHandle, itemInfoInternal.ColumnName);
                return itemInfoInternal;
            }
        }
        public IntPtr TreeListHandle {
            get {
                // Reads the owning tree list's handle as a string from the remote side and
                // converts it to an int-based pointer.
                string value = IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "TreeList.Handle", new int[] { 36, 20 });
                return new IntPtr(CodedUIUtils.ConvertFromString<int>(value));
            }
        }
        public override string ElementRectangleAsString { get { return ItemInfo.Rectangle; } }
        /// <summary>
        /// Index, ColumnName, Text and VisibleIndex are answered here, most through a fresh remote
        /// lookup; any other name goes to the base.
        /// </summary>
        public override object GetPropertyValue(string propertyName) {
            if(propertyName == "Index") return this.ChildIndex;
            if(propertyName == "ColumnName") return ItemInfo.ColumnName;
            if(propertyName == "Text") return Text;
            if(propertyName == "VisibleIndex") return ItemInfo.VisibleIndex;
            return base.GetPropertyValue(propertyName);
        }
    }
}
