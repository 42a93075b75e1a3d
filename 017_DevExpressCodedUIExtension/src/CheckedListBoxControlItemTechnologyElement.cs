/*
 * Represents one item of a checked list box as its own Coded UI element, identified by its parent
 * and child index. Its check state is first read from the parent's Items collection. If that reply
 * is missing, it falls back to scanning the CheckedIndices list entry by entry over remote calls.
 * Checked and GetPropertyValue both build on that state string.
 */
namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class CheckedListBoxControlItemTechnologyElement : BaseListBoxControlItemTechnologyElement {
        public CheckedListBoxControlItemTechnologyElement(DXTechnologyElement parent, int childIndex)
            : base(parent, childIndex) {
        }

        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.CheckBox;
            }
        }

        public override string ClassName {
            get { return "CheckedListBoxItem"; }
        }

        public string CheckStateAsString {
            get {
                // The first attempt reads this item's CheckState directly through the parent's
                // window handle.
                string result = IpcConnectionHelper.GetRemoteObject(Parent.WindowHandle).GetProperty(Parent.WindowHandle, "Items[" + instanceInternal + "].CheckState");
                if (result != null)
                    return result;
                try {

                    // Fallback path: the item counts as Checked only if ChildIndex appears among
                    // the CheckedIndices entries, and as Unchecked otherwise. Any exception during
                    // the scan yields the error marker.
                    int checkedItemsCount = DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "CheckedIndices.Count"));
                    for (int i = 0; i < checkedItemsCount; i++) {
                        if (DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "CheckedIndices[" + i + "]")) == ChildIndex)
                            return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertToString(System.Windows.Forms.CheckState.Checked);
                    }
                    return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertToString(System.Windows.Forms.CheckState.Unchecked);
                }
                catch { return errorMessage; }
            }
        }

        public bool Checked {
            get {
                // Indeterminate and Unchecked states both give false.
                if (DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<System.Windows.Forms.CheckState>(CheckStateAsString) == System.Windows.Forms.CheckState.Checked)
                    return true;
                return false;
            }
        }

        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "CheckStateAsString":
                    return CheckStateAsString;
                case "Checked":
                    return Checked;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
