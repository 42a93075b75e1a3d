/*
 * Reads a combo box editor's auto-search text, selected index and item texts from the remote
 * application by window handle. ItemsText gets the item count once and then calls GetItemText for
 * each index. GetPropertyValue serves these three names and sends the rest to the popup edit base.
 */
using DevExpress.Utils.CodedUISupport;


namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class ComboBoxEditTechnologyElement : PopupBaseEditTechnologyElement {
        public ComboBoxEditTechnologyElement(System.IntPtr windowHandle)
            : base(windowHandle) {
        }

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.ComboBox; }
        }

        public virtual string AutoSearchText {
            get {
                string result = IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "AutoSearchText");
                // A null reply becomes the error marker instead of null.
                if (result == null)
                    return this.errorMessage;
                return result;
            }
        }

        public virtual int SelectedIndex {
            get {
                return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetPropertyFast(this.WindowHandle, "SelectedIndex"));
            }
        }

        public virtual string[] ItemsText {
            get {
                // One remote call gets the count, and a count of zero gives an empty array.
                int itemsCount = CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "Properties.Items.Count"));
                string[] result = new string[itemsCount];
                for (int i = 0; i < itemsCount; i++) {
                    result[i] = GetItemText(i);
                }
                return result;
            }
        }

        public string GetItemText(int index) {
            // The remote path is built from Properties.Items and the index converted to a string,
            // so it reads the item itself rather than a member of it.
            return IpcConnectionHelper.GetRemoteObject(this.WindowHandle).GetProperty(this.WindowHandle, "Properties.Items[" + CodedUIUtils.ConvertToString(index) + "]");
        }

        public override object GetPropertyValue(string propertyName) {
            switch (propertyName) {
                case "AutoSearchText":
                    string result = this.AutoSearchText;
                    // A null or empty auto-search text is reported as unsupported instead of being
                    // returned.
                    if (result == null || result == string.Empty)
                        throw new System.NotSupportedException();
                    return result;
                case "SelectedIndex":
                    return SelectedIndex;
                case "ItemsText":
                    return ItemsText;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
    }
}
