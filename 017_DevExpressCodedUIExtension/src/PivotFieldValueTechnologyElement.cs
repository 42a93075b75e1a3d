/*
 * Represents a pivot grid field value, identified either by a total kind or by a field name plus
 * its last-level index. GetName and FillElementInfoFromName use the same two forms, so a recorded
 * name can be turned back into element info. The properties reading value, text, width, area and
 * level call UpdateInfo first, and GetPropertyValue maps names onto them. GetChildren builds the
 * expand button or right-edge child on request, passing this element as the child's parent.
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using PivotGridElements = DevExpress.Utils.CodedUISupport.PivotGridElements;

namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class PivotFieldValueTechnologyElement : PivotGridElementBaseTechnologyElement {
		public PivotFieldValueTechnologyElement(PivotGridControlTechnologyElement pivot, PivotGridElementInfo elementInfo)
			: base(pivot, elementInfo) {
		}
		public PivotFieldValueTechnologyElement(PivotGridControlTechnologyElement pivot, string name)
			: base(pivot, name) {
		}
		public override void FillElementInfoFromName(string name, ref PivotGridElementInfo elementInfo) {
			// For "[Field]Sales[LastLevelIndex]4", the field name is "Sales" and the index is 4. A
			// non-numeric index keeps its previous value, but the field name is still set.
			// Otherwise, a name equal to the Total or GrandTotal enum text sets the value type,
			// and any other name leaves the info unchanged.
			if(name.Contains("[Field]") && name.Contains("[LastLevelIndex]")) {
				string fieldName = Utilities.GetStringBetweenTwoSubstrings(name, "[Field]", "[LastLevelIndex]");
				string fieldValueLastLevelIndex = Utilities.GetStringBetweenTwoSubstrings(name, "[LastLevelIndex]", null);
				int fieldValueLastLevelIndexValue;
				if(int.TryParse(fieldValueLastLevelIndex, out fieldValueLastLevelIndexValue)) {
					elementInfo.FieldValueLastLevelIndex = fieldValueLastLevelIndexValue;
				}
				elementInfo.FieldName = fieldName;
			} else if(name == PivotFieldValueType.Total.ToString()) {
				elementInfo.FieldValueType = PivotFieldValueType.Total;
			} else if(name == PivotFieldValueType.GrandTotal.ToString()) {
				elementInfo.FieldValueType = PivotFieldValueType.GrandTotal;
			}
		}
		public override void SetElementType(ref PivotGridElementInfo elementInfo) {
			elementInfo.ElementType = PivotGridElements.FieldValue;
		}
		public override string ControlTypeName {
			get {  return TestControlsHelper.DXControlTypes.PivotGridFieldValue; }
		}
		protected override string GetName() {
			// A value type other than Unknown is named by its enum text alone, which
			// FillElementInfoFromName maps back for Total and GrandTotal. Unknown uses the
			// composite field-and-index form.
			if(ElementInfo.FieldValueType != PivotFieldValueType.Unknown) {
				return ElementInfo.FieldValueType.ToString();
			} else {
				return "[Field]" + ElementInfo.FieldName + "[LastLevelIndex]" + ElementInfo.FieldValueLastLevelIndex;
			}
		}
		protected override string GetFriendlyName() {
			// Going through Text means the friendly name is also refreshed by UpdateInfo.
			return Text;
		}
		public override string ClassName {
			get { return "PivotGridFieldValue"; }
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// Only these two class names produce a child, built anew on each call. Any other class
			// name gives an empty array.
			if(searchProperties.ClassName.Value == "PivotGridFieldValueExpandButton") {
				return new UITechnologyElement[1] { new PivotFieldValueExpandButtonTechnologyElement(this) };
			}
			if(searchProperties.ClassName.Value == "PivotGridFieldValueRightEdge") {
				return new UITechnologyElement[1] { new PivotFieldValueRightEdgeTechnologyElement(this) };
			}
			return new UITechnologyElement[0];
		}
		public int FieldWidth {
			get {
				UpdateInfo();
				return ElementInfo.FieldValueWidth;
			}
		}
		public object Value {
			get {
				UpdateInfo();
				return CodedUIUtils.GetValue(ElementInfo.FieldValueValue);
			}
		}
		public override string ValueAsString {
			get {
				UpdateInfo();
				return ElementInfo.FieldValueValue.ValueAsString;
			}
		}
		public override string Text {
			get {
				UpdateInfo();
				return ElementInfo.DisplayText;
			}
		}
		public PivotAreaType Area {
			get {
				UpdateInfo();
				return ElementInfo.Area;
			}
		}
		public int Level {
			get {
				UpdateInfo();
				return ElementInfo.FieldValueLevel;
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "FieldWidth":
					return FieldWidth;
				case "ValueAsString":
					return ValueAsString;
				case "Text":
					return Text;
				case "Value":
					return Value;
				case "Area":
					return Area;
				case "Level":
					return Level;
				// "Index" and "Field" return the identifying parts of the name directly, without
				// UpdateInfo.
				case "Index":
					return ElementInfo.FieldValueLastLevelIndex;
				case "Field":
					return ElementInfo.FieldName;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
