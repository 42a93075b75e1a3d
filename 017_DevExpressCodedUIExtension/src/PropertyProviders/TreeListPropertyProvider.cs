/*
 * Maps four tree list property names onto control property names and writes the value as a string
 * through SetProperty on the control's window handle; other names are ignored.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;


namespace DevExpress.CodedUIExtension.PropertyProviders {
	public class TreeListPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, TreeListTechnologyElement technologyElement, string propertyName, object propertyValue) {
			switch(propertyName) { 
				case DXPropertyNames.TreeList.FilterString:
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "ActiveFilterString", CodedUIUtils.ConvertToString(propertyValue));
					break;
				// Only ActiveFilterEnabled passes a value type, typeof(Boolean).FullName; the
				// other three calls pass none.
				case DXPropertyNames.TreeList.FilterActive:
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "ActiveFilterEnabled", CodedUIUtils.ConvertToString(propertyValue), typeof(Boolean).FullName);
					break;
				case DXPropertyNames.TreeList.LeftCoord:
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "LeftCoord", CodedUIUtils.ConvertToString(propertyValue));
					break;
				case DXPropertyNames.TreeList.TopVisibleNodeIndex:
					IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "TopVisibleNodeIndex", CodedUIUtils.ConvertToString(propertyValue));
					break;
			}
		}
	}
}
