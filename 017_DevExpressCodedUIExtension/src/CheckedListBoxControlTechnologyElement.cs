/*
 * Exposes a checked list box to Coded UI, mapping screen points to item child elements and
 * reporting which items are checked. The checked indices come from a single remote editor method,
 * and the text forms then fetch each item's text through GetItemText, one remote call per checked
 * index. A null index array is handled by each reader: the index string returns null, the joined
 * text returns an empty string, and the array form returns an empty array.
 */
namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class CheckedListBoxControlTechnologyElement : BaseListBoxControlTechnologyElement {
        public CheckedListBoxControlTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get {
                return TestControlsHelper.DXControlTypes.CheckedListBox;
            }
        }

        public override Microsoft.VisualStudio.TestTools.UITest.Extension.IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // Screen coordinates are converted in place to control-relative ones before the remote
            // hit test.
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            int j = IpcConnectionHelper
                .GetRemoteObject(WindowHandle)
                .XtraEditorsMethods
                .GetBaseListBoxControlItemIndex(WindowHandle, pointX, pointY);
            // A negative index means the point is not over an item, so the list itself is the
            // element returned.
            if (j >= 0)
            {
                return new DevExpress.CodedUIExtension.CheckedListBoxControlItemTechnologyElement(this, j);
            }
            return this;
        }

        public string CheckedIndicesAsString {
            get {
                int[] indices = CheckedIndices;
                if (indices == null)
                    return null;
                // Indices are joined with single spaces, so [0, 3] becomes "0 3".
                return string.Join(" ", indices);
            }
        }

        public int[] CheckedIndices {
            get {
                return IpcConnectionHelper
                    .GetRemoteObject(WindowHandle)
                    .XtraEditorsMethods
                    .GetCheckedListBoxCheckedIndices(WindowHandle);
            }
        }

        public string CheckedItemsAsString {
            get {
                int[] indices = CheckedIndices;
                string result = string.Empty;
                if (indices == null)
                    return result;
                for (int i = 0; i < indices.Length; i++) {
                    // Texts are joined by commas with none after the last one, for example
                    // "Red,Blue" for two checked items.
                    result += this.GetItemText(indices[i]);
                    if (i < (indices.Length - 1))
                        result += ",";
                }
                return result;
            }
        }

        public string[] CheckedItems {
            get {
                int[] indices = CheckedIndices;
                if (indices == null)
                    return new string[0];
                string[] result = new string[indices.Length];
                for (int i = 0; i < indices.Length; i++) {
                    result[i] = this.GetItemText(indices[i]);
                }
                return result;
            }
        }

        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "CheckedIndicesAsString":
                    return CheckedIndicesAsString;
                case "CheckedIndices":
                    return CheckedIndices;
                case "CheckedItemsAsString":
                    return CheckedItemsAsString;
                case "CheckedItems":
                    return CheckedItems;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
