/*
 * Represents the filter button inside a pivot grid field header as a child element that takes its
 * identity from that header. Each instance keeps a header element as its parent and delegates name
 * parsing, Name and FriendlyName to it. As a result, the button reports the same name as its
 * header and differs only in its element type and class name.
 */
using System.Runtime.InteropServices;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using PivotGridElements = DevExpress.Utils.CodedUISupport.PivotGridElements;


namespace DevExpress.CodedUIExtension {
	[ComVisible(true)]
	public class PivotFieldHeaderFilterButtonTechnologyElement : PivotGridElementBaseTechnologyElement {
		public PivotFieldHeaderFilterButtonTechnologyElement(PivotGridControlTechnologyElement pivot, PivotGridElementInfo elementInfo)
			: base(pivot, elementInfo) {
			var parentInfo = elementInfo;
			parentInfo.ElementType = PivotGridElements.HeaderField;
			parentInternal = new PivotFieldHeaderTechnologyElement(pivot, elementInfo);
		}
		public PivotFieldHeaderFilterButtonTechnologyElement(PivotFieldHeaderTechnologyElement fieldHeader)
			: base(fieldHeader.PivotGrid, fieldHeader.ElementInfo) {
			// The base constructor took the header's ElementInfo, which still carries the header
			// type. It is retyped here to the filter button before the header is stored as the
			// parent.
			SetElementType(ref ElementInfo);
			parentInternal = fieldHeader;
		}
		public override void FillElementInfoFromName(string name, ref PivotGridElementInfo elementInfo) {
			(Parent as PivotGridElementBaseTechnologyElement).FillElementInfoFromName(name, ref elementInfo);
		}
		public override void SetElementType(ref PivotGridElementInfo elementInfo) {
			elementInfo.ElementType = PivotGridElements.FieldHeaderFilterButton;
		}
		protected override string GetName() {
			return this.Parent.Name;
		}
		protected override string GetFriendlyName() {
			return this.Parent.FriendlyName;
		}
		public override string ClassName {
			get { return "PivotGridFieldHeaderFilterButton"; }
		}
	}
}
