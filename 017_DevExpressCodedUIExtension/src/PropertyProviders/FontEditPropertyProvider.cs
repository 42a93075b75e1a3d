/*
 * Handles ValueAsString for a font editor through the combo box auto-search helpers and sends
 * every other property to the text editor provider.
 */
namespace DevExpress.CodedUIExtension.PropertyProviders {
	using DevExpress.Utils.CodedUISupport;
	public class FontEditPropertyProvider {
		public static void SetPropertyValue(Microsoft.VisualStudio.TestTools.UITesting.UITestControl uiTestControl, string propertyName, object propertyValue) {
			if(propertyName == "ValueAsString") {
				// An empty value first sets EditValue to null through the remote object. The value
				// is then still offered to the auto-search splitter below.
				if(CodedUIUtils.ConvertToString(propertyValue) == string.Empty)
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "EditValue", null);
				string enteredText;
				int enteredSearchTextLength;
				// The combo box helper splits the value into the entered text and a search-text
				// length. If it cannot, nothing more is applied, and either way the method returns
				// without reaching the text editor fallback.
				if(ComboBoxEditPropertyProvider.SplitAutoSearchTextString(propertyValue, out enteredText, out enteredSearchTextLength)) {
					ComboBoxEditPropertyProvider.SetPropertyValueWithAutoSearchText(uiTestControl, enteredText, enteredSearchTextLength, "EditValue");
					return;
				}
				return;
			}
			TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
		}
	}
}
