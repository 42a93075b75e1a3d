/*
 * Models a vertical grid element that belongs to a row. Built from element info, it creates a row
 * element with the same row name and uses it as its parent. Built from a parent row and a name, it
 * keeps that parent. Its name and friendly name always come from the parent.
 */
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public abstract class VerticalGridRowChildBaseTechnologyElement : VerticalGridElementBaseTechnologyElement {
		public VerticalGridRowChildBaseTechnologyElement(VerticalGridTechnologyElement verticalGrid, VerticalGridElementInfo elementInfo) : base(verticalGrid, elementInfo) {
			VerticalGridElementInfo rowElementInfo = new VerticalGridElementInfo();
			rowElementInfo.ElementType = VerticalGridElements.Row;
			rowElementInfo.RowName = elementInfo.RowName;
			this.parentInternal = new VerticalGridRowTechnologyElement(verticalGrid, rowElementInfo);
		}
		public VerticalGridRowChildBaseTechnologyElement(VerticalGridRowTechnologyElement parent, string name) : base(parent, name) { }
		public override void FillElementInfoFromName(string name, ref VerticalGridElementInfo elementInfo) {
			// Only a row parent supplies the row name. With any other parent, the element info is
			// left unchanged.
			if(Parent is VerticalGridRowTechnologyElement) {
				elementInfo.RowName = (Parent as VerticalGridRowTechnologyElement).ElementInfo.RowName;
			}
		}
		protected override string GetName() {
			return Parent.Name;
		}
		protected override string GetFriendlyName() {
			return Parent.FriendlyName;
		}
	}
}
