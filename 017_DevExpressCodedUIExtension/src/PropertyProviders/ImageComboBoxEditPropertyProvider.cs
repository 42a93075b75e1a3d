/*
 * Sets an image combo box's ValueAsString. It first looks for an item whose Value text matches the
 * entered text and selects that item by index; if none matches, it sets EditValue through the
 * shared combo box auto-search path. Every other property goes to the combo box provider.
 */
namespace DevExpress.CodedUIExtension.PropertyProviders {
	using DevExpress.Utils.CodedUISupport;
	public class ImageComboBoxEditPropertyProvider {
		public static void SetPropertyValue(Microsoft.VisualStudio.TestTools.UITesting.UITestControl uiTestControl, string propertyName, object propertyValue) {
			if(propertyName == "ValueAsString") {
				// The item count is read remotely as text and parsed. This read happens even when
				// the value cannot be split.
				int itemsCount = int.Parse(IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetProperty(uiTestControl.WindowHandle, "Properties.Items.Count"));
				string enteredText;
				int enteredSearchTextLength;
				if(ComboBoxEditPropertyProvider.SplitAutoSearchTextString(propertyValue, out enteredText, out enteredSearchTextLength)) {
					for(int i = 0; i < itemsCount; i++) {
						// The comparison is ordinal string equality on each item's Value text. For
						// example, with item values "A" and "B", entered text "B" selects index 1.
						if(IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).GetProperty(uiTestControl.WindowHandle, $"Properties.Items[{i}].Value") == enteredText) {
							IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "SelectedIndex", i.ToString());
							// The search-text length is applied only after the selection is made,
							// and the loop stops at the first match.
							ComboBoxEditPropertyProvider.SetAutoSearchText(uiTestControl.WindowHandle, enteredSearchTextLength);
							return;
						}
					}
					ComboBoxEditPropertyProvider.SetPropertyValueWithAutoSearchText(uiTestControl, enteredText, enteredSearchTextLength, "EditValue");
				}
				return;
			}
			ComboBoxEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
		}
	}
}
