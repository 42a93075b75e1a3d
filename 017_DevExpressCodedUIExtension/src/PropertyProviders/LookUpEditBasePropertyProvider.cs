/*
 * Sets look-up editor values during playback. Text and raw values are wrapped in a ValueStruct and
 * sent to one remote look-up call; SelectedIndex goes to a separate remote call; any other
 * property is handled by the text editor provider.
 */
namespace DevExpress.CodedUIExtension.PropertyProviders {
	using DevExpress.Utils.CodedUISupport;
	public class LookUpEditBasePropertyProvider {
		public static void SetPropertyValue(Microsoft.VisualStudio.TestTools.UITesting.UITestControl uiTestControl, string propertyName, object propertyValue) {
			if(propertyName == "ValueAsString") {
				// Only an actual empty string clears the value, by sending a ValueStruct holding
				// null. A non-string value that converts to empty text does not.
				if((propertyValue is string) && (propertyValue.ToString() == string.Empty)) {
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetLookUpEditBaseValue(uiTestControl.WindowHandle, new ValueStruct(null), false);
					return;
				}
				string enteredText;
				int enteredSearchTextLength;
				if(ComboBoxEditPropertyProvider.SplitAutoSearchTextString(propertyValue, out enteredText, out enteredSearchTextLength)) {
					// The entered text is typed with the editor's value type from
					// SetPropertyValueManager before being sent, and only then is the search-text
					// length applied.
					string editItemValueTypeName = SetPropertyValueManager.GetValueTypeName(uiTestControl);
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetLookUpEditBaseValue(uiTestControl.WindowHandle, new ValueStruct(enteredText, editItemValueTypeName), false);
					ComboBoxEditPropertyProvider.SetAutoSearchText(uiTestControl.WindowHandle, enteredSearchTextLength);
				}
				return;
			}
			if(propertyName == "Value") {
				// A raw value is wrapped as it is, with no type name supplied here.
				IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetLookUpEditBaseValue(uiTestControl.WindowHandle, new ValueStruct(propertyValue), false);
				return;
			}
			if(propertyName == "SelectedIndex") {
				IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.GetSetLookUpEditSelectedIndex(uiTestControl.WindowHandle, (int)propertyValue, true);
				return;
			}
			TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
		}
	}
}
