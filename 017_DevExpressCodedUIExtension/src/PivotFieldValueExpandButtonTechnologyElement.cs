/*
 * Represents the expand button on a pivot grid field value as a child element that takes its
 * identity from that field value. Each instance keeps the field value as its parent, either passed
 * in or built from the element info. Name parsing, Name and FriendlyName are delegated to the
 * parent, so the button is found under the same name as its field value and differs only in
 * element type.
 */
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using PivotGridElements = DevExpress.Utils.CodedUISupport.PivotGridElements;


namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class PivotFieldValueExpandButtonTechnologyElement : PivotGridElementBaseTechnologyElement {
		public PivotFieldValueExpandButtonTechnologyElement(PivotGridControlTechnologyElement pivot, PivotGridElementInfo elementInfo)
			: base(pivot, elementInfo) {
			// The parent is given the FieldValue type so that it acts as the field value itself
			// rather than the button.
			var parentInfo = elementInfo;
			parentInfo.ElementType = PivotGridElements.FieldValue;
			parentInternal = new PivotFieldValueTechnologyElement(pivot, parentInfo);
		}
		public PivotFieldValueExpandButtonTechnologyElement(PivotFieldValueTechnologyElement fieldValue)
			: base(fieldValue.PivotGrid, fieldValue.ElementInfo) {
			// The field value's ElementInfo came in through the base constructor, so the type is
			// switched here to the expand button.
			SetElementType(ref ElementInfo);
			parentInternal = fieldValue;
		}
		public override void FillElementInfoFromName(string name, ref PivotGridElementInfo elementInfo) {
			(Parent as PivotGridElementBaseTechnologyElement).FillElementInfoFromName(name, ref elementInfo);
		}
		public override void SetElementType(ref PivotGridElementInfo elementInfo) {
			elementInfo.ElementType = PivotGridElements.FieldValueExpandButton;
		}
		protected override string GetName() {
			return this.Parent.Name;
		}
		protected override string GetFriendlyName() {
			return this.Parent.FriendlyName;
		}
		public override string ClassName {
			get { return "PivotGridFieldValueExpandButton"; }
		}
	}
}
