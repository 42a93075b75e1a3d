/*
 * Sets a filter control's FilterString by converting the value to text with CodedUIUtils and
 * passing it to the remote editors API; other property names do nothing.
 */
namespace DevExpress.CodedUIExtension.PropertyProviders {
	using DevExpress.Utils.CodedUISupport;
	public class FilterControlPropertyProvider {
		public static void SetPropertyValue(Microsoft.VisualStudio.TestTools.UITesting.UITestControl uiTestControl, string propertyName, object propertyValue) {
			if(propertyName == "FilterString") {
				IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).XtraEditorsMethods.SetFilterControlFilterCriteria(uiTestControl.WindowHandle, CodedUIUtils.ConvertToString(propertyValue));
			}
		}
	}
}
