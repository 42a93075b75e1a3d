/*
 * Represents the right edge of a pivot grid field value as a child element whose identity comes
 * from that field value. Each instance keeps the field value as its parent and delegates name
 * parsing, Name and FriendlyName to it. FieldWidth, both as a property and through
 * GetPropertyValue, is read from the parent, which refreshes its info before returning the width.
 */
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using PivotGridElements = DevExpress.Utils.CodedUISupport.PivotGridElements;


namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class PivotFieldValueRightEdgeTechnologyElement : PivotGridElementBaseTechnologyElement {
		public PivotFieldValueRightEdgeTechnologyElement(PivotGridControlTechnologyElement pivot, PivotGridElementInfo elementInfo)
			: base(pivot, elementInfo) {
			// The parent is given the FieldValue type so that it stands for the field value rather
			// than its edge.
			var parentInfo = elementInfo;
			parentInfo.ElementType = PivotGridElements.FieldValue;
			parentInternal = new PivotFieldValueTechnologyElement(pivot, parentInfo);
		}
		public PivotFieldValueRightEdgeTechnologyElement(PivotFieldValueTechnologyElement fieldValue)
			: base(fieldValue.PivotGrid, fieldValue.ElementInfo) {
			// The base constructor took the field value's ElementInfo, so it is retyped here to
			// the right edge.
			SetElementType(ref ElementInfo);
			parentInternal = fieldValue;
		}
		public override void FillElementInfoFromName(string name, ref PivotGridElementInfo elementInfo) {
			(Parent as PivotGridElementBaseTechnologyElement).FillElementInfoFromName(name, ref elementInfo);
		}
		public override void SetElementType(ref PivotGridElementInfo elementInfo) {
			elementInfo.ElementType = PivotGridElements.FieldValueRightEdge;
		}
		protected override string GetName() {
			return this.Parent.Name;
		}
		protected override string GetFriendlyName() {
			return this.Parent.FriendlyName;
		}
		public override string ClassName {
			get { return "PivotGridFieldValueRightEdge"; }
		}
		public int FieldWidth {
			get {
				// The width belongs to the parent field value, whose FieldWidth calls UpdateInfo,
				// so the value returned is current.
				return (Parent as PivotFieldValueTechnologyElement).FieldWidth;
			}
		}
		public override object GetPropertyValue(string propertyName) {
			switch(propertyName) {
				case "FieldWidth":
					// Only "FieldWidth" is handled here. Every other name goes to the base class.
					return (Parent as PivotFieldValueTechnologyElement).FieldWidth;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
