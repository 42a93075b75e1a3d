/*
 * Lets a test move a pivot grid field from its customization list box item. Only
 * FieldPositionAsString is handled, by building a header info for the field and handing it to
 * PivotGridElementPropertyProvider.SetFieldPositionAsString; other names do nothing.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Keyboard = Microsoft.VisualStudio.TestTools.UITesting.Keyboard;
using System.Runtime.Remoting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;


namespace DevExpress.CodedUIExtension.PropertyProviders
{
    public class PivotCustomizationListBoxItemPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, PivotCustomizationListBoxItemTechnologyElement technologyElement, string propertyName, object propertyValue) {
			if(propertyName == DXPropertyNames.PivotFieldHeader.FieldPositionAsString) {
				// The info is new, so only ElementType and FieldName are filled, and the call goes
				// to the pivot grid's handle rather than the item's.
				PivotGridElementInfo pivotGridElementInfo = new PivotGridElementInfo();
				pivotGridElementInfo.ElementType = PivotGridElements.Header;
				pivotGridElementInfo.FieldName = technologyElement.Name;
				string valueAsString = CodedUIUtils.ConvertToString(propertyValue);
				PivotGridElementPropertyProvider.SetFieldPositionAsString(technologyElement.PivotHandle, pivotGridElementInfo, valueAsString);
			}
		}
    }
}
