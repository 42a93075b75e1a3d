/*
 * Represents the expand button inside a pivot grid field header as a child element that takes its
 * identity from that header. Each instance keeps the header as its parent, either passed in
 * directly or built from the element info. Name parsing, Name and FriendlyName are all delegated
 * to that parent, so the button and its header share one name and differ only in element type.
 */
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using PivotGridElements = DevExpress.Utils.CodedUISupport.PivotGridElements;


namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class PivotFieldHeaderExpandButtonTechnologyElement : PivotGridElementBaseTechnologyElement {
		public PivotFieldHeaderExpandButtonTechnologyElement(PivotGridControlTechnologyElement pivot, PivotGridElementInfo elementInfo)
			: base(pivot, elementInfo) {
			// The parent is given the HeaderField type so that it behaves as the header itself
			// rather than as the button.
			var parentInfo = elementInfo;
			parentInfo.ElementType = PivotGridElements.HeaderField;
			parentInternal = new PivotFieldHeaderTechnologyElement(pivot, parentInfo);
		}
		public PivotFieldHeaderExpandButtonTechnologyElement(PivotFieldHeaderTechnologyElement fieldHeader)
			: base(fieldHeader.PivotGrid, fieldHeader.ElementInfo) {
			// The base constructor received the header's ElementInfo, so the type is overwritten
			// here to mark this element as the button.
			SetElementType(ref ElementInfo);
			parentInternal = fieldHeader;
		}
		public override void FillElementInfoFromName(string name, ref PivotGridElementInfo elementInfo) {
			(Parent as PivotGridElementBaseTechnologyElement).FillElementInfoFromName(name, ref elementInfo);
		}
		public override void SetElementType(ref PivotGridElementInfo elementInfo) {
			elementInfo.ElementType = PivotGridElements.FieldHeaderExpandButton;
		}
		protected override string GetName() {
			return this.Parent.Name;
		}
		protected override string GetFriendlyName() {
			return this.Parent.FriendlyName;
		}
		public override string ClassName {
			get { return "PivotGridFieldHeaderExpandButton"; }
		}
	}
}
