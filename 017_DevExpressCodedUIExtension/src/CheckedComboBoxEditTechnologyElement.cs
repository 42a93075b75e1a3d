/*
 * Reads a checked combo box's checked entries and item list from the remote application, with
 * every call keyed on the window handle. Checked indices come from one remote editor method, and
 * the item-text forms then fetch each index's text with one more property call per item.
 * GetPropertyValue rejects selection and Value queries and passes unknown names to the popup edit
 * base.
 */
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class CheckedComboBoxEditTechnologyElement : PopupBaseEditTechnologyElement {
		public CheckedComboBoxEditTechnologyElement(System.IntPtr windowHandle)
			: base(windowHandle) {
		}

		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.CheckedComboBox; }
		}
		public override object GetPropertyValue(string propertyName) {
			switch (propertyName) {
				case "CheckedIndicesAsString":
					return this.CheckedIndicesAsString;
				case "CheckedIndices":
					return this.CheckedIndices;
				case "SelectionStart":
				case "SelectionLength":
				case "Value":
					// These three names throw NotSupportedException here and never reach the base
					// class.
					throw new System.NotSupportedException();
				case "CheckedItemsAsString":
					return this.CheckedItemsAsString;
				case "CheckedItems":
					return this.CheckedItems;
				case "ItemsText":
					return this.ItemsText;
			}
			return base.GetPropertyValue(propertyName);
		}

		public string CheckedIndicesAsString {
			get {
				return ConvertIntArrayToString(CheckedIndices);
			}
		}

		public virtual int[] CheckedIndices {
			get {
				// Passing IntPtr.Zero asks the remote side for the indices without naming a popup
				// list box handle.
				return GetCheckedIndices(System.IntPtr.Zero);
			}
		}
		public int[] GetCheckedIndices(System.IntPtr popupListBoxHandle) {
			return IpcConnectionHelper
				.GetRemoteObject(WindowHandle)
				.XtraEditorsMethods
				.GetCheckedComboBoxEditCheckedIndices(WindowHandle, popupListBoxHandle);
		}
		public string CheckedItemsAsString {
			get {
				int[] indices = CheckedIndices;
				string result = string.Empty;
				for (int i = 0; i < indices.Length; i++) {
					// Texts are joined with a comma, no space and no trailing comma. Indices 0 and
					// 2 with texts A and C give "A,C".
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
				string[] result = new string[indices.Length];
				for (int i = 0; i < indices.Length; i++) {
					result[i] = this.GetItemText(indices[i]);
				}
				return result;
			}
		}

		public virtual string[] ItemsText {
			get {
				// The count is read once, and each index from 0 to count-1 then costs one remote
				// call for its Value text.
				int itemsCount = DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper
					.GetRemoteObject(WindowHandle)
					.GetProperty(WindowHandle, "Properties.Items.Count"));
				string[] result = new string[itemsCount];
				for (int i = 0; i < itemsCount; i++) {
					result[i] = this.GetItemText(i);
				}
				return result;
			}
		}
		protected string GetItemText(int i) {
			return IpcConnectionHelper
				.GetRemoteObject(WindowHandle)
				.GetProperty(WindowHandle, "Properties.Items[" + DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertToString(i) + "].Value");
		}
		public string ConvertIntArrayToString(int[] indices) {
			string result = string.Empty;
			// Each index is followed by a space and the trailing space is trimmed. So [1, 4]
			// becomes "1 4", and an empty array becomes an empty string.
			foreach (int item in indices)
				result += item + " ";
			result = result.TrimEnd(" ".ToCharArray());
			return result;
		}
	}
}
