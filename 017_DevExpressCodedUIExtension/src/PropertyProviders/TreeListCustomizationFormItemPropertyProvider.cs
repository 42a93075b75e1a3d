/*
 * Sets the visible index of a tree list column from its customization form item. A column info
 * with the item's name and the new index is sent through TreeListMethods on the tree list's
 * handle; other property names are ignored.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;


namespace DevExpress.CodedUIExtension.PropertyProviders
{
    public class TreeListCustomizationFormItemPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, TreeListCustomizationListBoxItemTechnologyElement technologyElement, string propertyName, object propertyValue) {
			if(propertyName == DXPropertyNames.TreeList.VisibleIndex) { 
				var elementInfo = new TreeListElementInfo() {
					ElementType = TreeListElements.Column,
					ColumnName = technologyElement.Name
				};
				// The value must be a boxed int; anything else throws InvalidCastException before
				// any remote call.
				var variableInfo = new TreeListElementVariableInfo() {
					VisibleIndex = (int)propertyValue,
					PropertyForSet = TreeListPropertiesForSet.VisibleIndex
				};
				IpcConnectionHelper.GetRemoteObject(technologyElement.TreeListHandle).TreeListMethods.ApplyTreeListElementVariableInfo(technologyElement.TreeListHandle, elementInfo, variableInfo);
			}
		}
    }
}
