/*
 * Reads the items of a most-recently-used edit from the remote application, either as an array or
 * as one tagged string. Both readers get the item count first and then fetch each item by index.
 * If the count fails to convert or a remote call throws, the loop ends and whatever was gathered
 * so far is returned.
 */
using DevExpress.Utils.CodedUISupport;
using System.Collections.Generic;


namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class MRUEditTechnologyElement : ComboBoxEditTechnologyElement {
        public MRUEditTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.MRUEdit; }
        }

        public virtual string[] MRUItems {
            get {
                string itemCountString = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "Properties.Items.Count");
                List<string> mRUItems = new List<string>();
                try {
                    int itemCount = CodedUIUtils.ConvertFromString<int>(itemCountString);
                    // For a count of 3, items 0, 1 and 2 are read in order, with one remote call
                    // each.
                    for (int i = 0; i < itemCount; i++) {
                        mRUItems.Add(IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "Properties.Items[" + i + "]"));
                    }
                }
                catch { }
                return mRUItems.ToArray();
            }
        }

        public virtual string MRUItemsAsString {
            get {
                string itemCountString = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "Properties.Items.Count");
                string mRUItems = string.Empty;
                try {
                    int itemCount = CodedUIUtils.ConvertFromString<int>(itemCountString);
                    for (int i = 0; i < itemCount; i++) {
						// Each item is preceded by the [MRUItem] tag, so items a and b give
						// "[MRUItem]a[MRUItem]b", and no items give an empty string.
						mRUItems += "[MRUItem]" + IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "Properties.Items[" + i + "]");
                    }
                }
                catch { }
                return mRUItems;
            }
        }

        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "MRUItems":
                    return this.MRUItems;
                case "MRUItemsAsString":
                    return this.MRUItemsAsString;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
