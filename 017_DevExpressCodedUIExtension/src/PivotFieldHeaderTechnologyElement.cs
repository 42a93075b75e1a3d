/*
 * Represents a pivot grid field header, identified by its field name. That name is both what
 * GetName returns and what FillElementInfoFromName stores unchanged. The properties reporting
 * where the field sits (its area, its index within the area and a combined position string) call
 * UpdateInfo first so they read the current layout. GetChildren creates the header's filter or
 * expand button on request by class name and hands this header to the new element as its parent.
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using PivotGridElements = DevExpress.Utils.CodedUISupport.PivotGridElements;


namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class PivotFieldHeaderTechnologyElement : PivotGridElementBaseTechnologyElement {
		public PivotFieldHeaderTechnologyElement(PivotGridControlTechnologyElement pivot, PivotGridElementInfo elementInfo)
			: base(pivot, elementInfo) {
		}
		public PivotFieldHeaderTechnologyElement(PivotGridControlTechnologyElement pivot, string name)
			: base(pivot, name) { }
		public override void FillElementInfoFromName(string name, ref PivotGridElementInfo elementInfo) {
			elementInfo.FieldName = name;			
		}
		public override void SetElementType(ref PivotGridElementInfo elementInfo) {
			elementInfo.ElementType = PivotGridElements.HeaderField;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.PivotGridFieldHeader; }
		}
		protected override string GetName() {
			return this.ElementInfo.FieldName;
		}
		protected override string GetFriendlyName() {
			return ElementInfo.DisplayText;
		}
		public override string ClassName {
			get { return "PivotGridFieldHeader"; }
		}
		public string FieldPositionAsString {
			get {
				UpdateInfo();
				// A hidden field reports only its visibility as false. A visible one gives
				// "[Area]" plus the area's enum name plus "[Index]" plus the index, so index 2
				// ends in "[Index]2".
				if(!ElementInfo.Visible)
					return "[Visible]" + CodedUIUtils.ConvertToString(false);
				return "[Area]" + ElementInfo.Area.ToString() + "[Index]" + ElementInfo.AreaIndex;
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				// "Index" and "AreaIndex" are aliases for the same refreshed value. "Text" returns
				// FriendlyName, which is the display text.
				case "Index":
				case "AreaIndex":
					return this.AreaIndex;
				case "Area":
					return this.Area;
				case "Text":
					return this.FriendlyName;
			}
			return base.GetPropertyValue(propertyName);
		}
		public int AreaIndex {
			get {
				UpdateInfo();
				return this.ElementInfo.AreaIndex;
			}
		}
		public PivotAreaType Area {
			get {
				UpdateInfo();
				return this.ElementInfo.Area;
			}
		}
		public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
			// Only these two class names produce a child, and a new element is built on every
			// call. Any other class name yields an empty array.
			if(searchProperties.ClassName.Value == "PivotGridFieldHeaderFilterButton") {
				return new UITechnologyElement[1] { new PivotFieldHeaderFilterButtonTechnologyElement(this) };
			}
			if(searchProperties.ClassName.Value == "PivotGridFieldHeaderExpandButton") {
				return new UITechnologyElement[1] { new PivotFieldHeaderExpandButtonTechnologyElement(this) };
			}
			return new UITechnologyElement[0];
		}
	}
}
