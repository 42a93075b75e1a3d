/*
 * Sets one property of a tree list element. It fills a TreeListElementVariableInfo with the new
 * value and a PropertyForSet flag naming that property, then applies it with the element's
 * ElementInfo through TreeListMethods on the element's window handle.
 */
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;


namespace DevExpress.CodedUIExtension.PropertyProviders {
	public class TreeListElementPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, TreeListElementBaseTechnologyElement technologyElement, string propertyName, object propertyValue) {
			var variableInfo = new TreeListElementVariableInfo();
			// Direct casts throw InvalidCastException for a value of the wrong type before
			// anything is sent.
			switch(propertyName) { 
				case DXPropertyNames.TreeListElement.Width:
					variableInfo.Width = (int)propertyValue;
					variableInfo.PropertyForSet = TreeListPropertiesForSet.Width;
					break;
				case DXPropertyNames.TreeListElement.Height:
					variableInfo.Height = (int)propertyValue;
					variableInfo.PropertyForSet = TreeListPropertiesForSet.Height;
					break;
				case DXPropertyNames.TreeListElement.VisibleIndex:
					variableInfo.VisibleIndex = (int)propertyValue;
					variableInfo.PropertyForSet = TreeListPropertiesForSet.VisibleIndex;
					break;
				case DXPropertyNames.TreeListElement.Expanded:
					variableInfo.Expanded = (bool)propertyValue;
					variableInfo.PropertyForSet = TreeListPropertiesForSet.Expanded;
					break;
				case DXPropertyNames.TreeListElement.Checked:
					variableInfo.Checked = (bool)propertyValue;
					variableInfo.PropertyForSet = TreeListPropertiesForSet.Checked;
					break;
				case DXPropertyNames.TreeListElement.CheckState:
					// CheckState is folded into the Checked flag: only Checked gives true, so
					// Indeterminate and Unchecked both uncheck.
					variableInfo.Checked = (CheckState)propertyValue == CheckState.Checked;
					variableInfo.PropertyForSet = TreeListPropertiesForSet.Checked;
					break;
				case DXPropertyNames.TreeListElement.StateImageIndex:
					variableInfo.StateImageIndex = (int)propertyValue;
					variableInfo.PropertyForSet = TreeListPropertiesForSet.StateImageIndex;
					break;
				case DXPropertyNames.TreeListElement.FilterString:
					// Non-string values become null through the as cast.
					variableInfo.FilterString = propertyValue as string;
					variableInfo.PropertyForSet = TreeListPropertiesForSet.FilterString;
					break;
				case DXPropertyNames.TreeListElement.Value:
					// ValueStruct wraps the raw value, so it is not converted to a string here.
					variableInfo.Value = new ValueStruct(propertyValue);
					variableInfo.PropertyForSet = TreeListPropertiesForSet.Value;
					IpcConnectionHelper.GetRemoteObject(technologyElement.WindowHandle).TreeListMethods.ApplyTreeListElementVariableInfo(technologyElement.WindowHandle, technologyElement.ElementInfo, variableInfo);
					break;
				case DXPropertyNames.TreeListElement.Fixed:
					variableInfo.Fixed = propertyValue as string;
					variableInfo.PropertyForSet = TreeListPropertiesForSet.Fixed;
					break;
				case DXPropertyNames.TreeListElement.SortOrder:
					variableInfo.SortOrder = CodedUIUtils.CastToType<SortOrder>(propertyValue);
					variableInfo.PropertyForSet = TreeListPropertiesForSet.SortOrder;
					break;
				case DXPropertyNames.TreeListElement.SortIndex:
					variableInfo.SortIndex = CodedUIUtils.CastToType<int>(propertyValue);
					variableInfo.PropertyForSet = TreeListPropertiesForSet.SortIndex;
					break;
			}
			// Applies the info for every property name, including names no case matched, which
			// leave a default-constructed info.
			IpcConnectionHelper.GetRemoteObject(technologyElement.WindowHandle).TreeListMethods.ApplyTreeListElementVariableInfo(technologyElement.WindowHandle, technologyElement.ElementInfo, variableInfo);
		}
	}
}
