/*
 * Sets properties of pivot grid field headers and field values. It edits a PivotGridElementInfo
 * and sends it through PivotGridMethods with a flag saying which properties apply.
 * SetPropertyValue picks the handler by element type: a header takes a position string, an Area or
 * an AreaIndex, and a field value takes a width. SetFieldPositionAsString parses the position
 * string and is also called from the customization list box provider.
 */
using System;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Keyboard = Microsoft.VisualStudio.TestTools.UITesting.Keyboard;
using System.Runtime.Remoting;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;

namespace DevExpress.CodedUIExtension.PropertyProviders {
	public class PivotGridElementPropertyProvider {
		public static void SetPropertyValue(UITestControl uiTestControl, PivotGridElementBaseTechnologyElement technologyElement, string propertyName, object propertyValue) {
			// Elements of neither type, and property names or value types a handler does not
			// match, are ignored without error.
			if(technologyElement is PivotFieldHeaderTechnologyElement) {
				SetFieldHeaderPropertyValue(uiTestControl, (technologyElement as PivotFieldHeaderTechnologyElement), propertyName, propertyValue);
				return;
			}
			if(technologyElement is PivotFieldValueTechnologyElement) {
				SetFieldValuePropertyValue(uiTestControl, (technologyElement as PivotFieldValueTechnologyElement), propertyName, propertyValue);
				return;
			}
		}
		protected static void SetFieldHeaderPropertyValue(UITestControl uiTestControl, PivotFieldHeaderTechnologyElement header, string propertyName, object propertyValue) {
			if(propertyName == DXPropertyNames.PivotFieldHeader.FieldPositionAsString) {
				string valueAsString = CodedUIUtils.ConvertToString(propertyValue);
				PivotGridElementPropertyProvider.SetFieldPositionAsString(header.WindowHandle, header.ElementInfo, valueAsString);
				return;
			}
			// The value must be the test-side PivotAreaType; it is then cast to the support
			// library's PivotAreaType before being stored.
			if(propertyName == DXPropertyNames.PivotFieldHeader.Area && propertyValue is DevExpress.CodedUIExtension.DXTestControls.v22_2.PivotAreaType) {
				// UpdateInfo runs before the field is overwritten, so the info sent carries the
				// new Area alongside whatever UpdateInfo loaded for the other fields.
				header.UpdateInfo();
				header.ElementInfo.Area = (DevExpress.Utils.CodedUISupport.PivotAreaType)propertyValue;
				IpcConnectionHelper.GetRemoteObject(header.WindowHandle).PivotGridMethods.SetPivotGridElementProperty(header.WindowHandle, header.ElementInfo, PivotElementPropertiesForSet.Sizes);
				return;
			}
			if(propertyName == DXPropertyNames.PivotFieldHeader.AreaIndex && propertyValue is int) {
				header.UpdateInfo();
				header.ElementInfo.AreaIndex = (int)propertyValue;
				IpcConnectionHelper.GetRemoteObject(header.WindowHandle).PivotGridMethods.SetPivotGridElementProperty(header.WindowHandle, header.ElementInfo, PivotElementPropertiesForSet.Sizes);
				return;
			}
		}
		protected static void SetFieldValuePropertyValue(UITestControl uiTestControl, PivotFieldValueTechnologyElement fieldValue, string propertyName, object propertyValue) {
			// The width is stored in ElementInfo without an UpdateInfo call and sent with the Type
			// flag.
			if(propertyName == DXPropertyNames.PivotFieldValue.FieldWidth && propertyValue is int) {
				fieldValue.ElementInfo.FieldValueWidth = (int)propertyValue;
				IpcConnectionHelper.GetRemoteObject(fieldValue.WindowHandle).PivotGridMethods.SetPivotGridElementProperty(fieldValue.WindowHandle, fieldValue.ElementInfo, PivotElementPropertiesForSet.Type);
				return;
			}
		}
		/// <summary>
		/// A "[Visible]" tag wins over the area tags: "[Visible]false" sets only Visible, while
		/// "[Area]X[Index]2" sets Area from X and AreaIndex to 2 and sends the Sizes flag. The area
		/// form needs both tags, and a string with neither leaves the flag None and makes no remote
		/// call. Conversion failures from ConvertFromString are not caught here.
		/// </summary>
		public static void SetFieldPositionAsString(IntPtr pivotHandle, PivotGridElementInfo fieldHeaderInfo, string fieldPositionAsString) {
			PivotElementPropertiesForSet newPropessForSet = PivotElementPropertiesForSet.None;
			if(fieldPositionAsString.Contains("[Visible]")) {
				string visibilityAsString = Utilities.GetStringBetweenTwoSubstrings(fieldPositionAsString, "[Visible]", null);
				fieldHeaderInfo.Visible = CodedUIUtils.ConvertFromString<Boolean>(visibilityAsString);
				newPropessForSet = PivotElementPropertiesForSet.Visible;
			} else if(fieldPositionAsString.Contains("[Area]") && fieldPositionAsString.Contains("[Index]")) {
				string areaAsString = Utilities.GetStringBetweenTwoSubstrings(fieldPositionAsString, "[Area]", "[Index]");
				string areaIndexAsString = Utilities.GetStringBetweenTwoSubstrings(fieldPositionAsString, "[Index]", null);
				fieldHeaderInfo.Area = CodedUIUtils.ConvertFromString<DevExpress.Utils.CodedUISupport.PivotAreaType>(areaAsString);
				fieldHeaderInfo.AreaIndex = CodedUIUtils.ConvertFromString<int>(areaIndexAsString);
				newPropessForSet = PivotElementPropertiesForSet.Sizes;
			}
			if(newPropessForSet != PivotElementPropertiesForSet.None) {
				IpcConnectionHelper.GetRemoteObject(pivotHandle).PivotGridMethods.SetPivotGridElementProperty(pivotHandle, fieldHeaderInfo, newPropessForSet);
			}
		}
	}
}
