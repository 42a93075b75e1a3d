using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public abstract class MelnolialGridRowChildBaseTechnologyElement : MelnolialGridElementBaseTechnologyElement {
		public MelnolialGridRowChildBaseTechnologyElement(MelnolialGridTechnologyElement melnolialGrid, MelnolialGridElementInfo elementInfo) : base(melnolialGrid, elementInfo) {
			// A point hit yields no row element. So a parent row is rebuilt from the row name
			// alone, and Parent-based naming and the property-grid check rely on it.
			MelnolialGridElementInfo rowElementInfo = new MelnolialGridElementInfo();
			rowElementInfo.ElementType = MelnolialGridElements.Row;
			rowElementInfo.RowName = elementInfo.RowName;
			this.parentInternal = new MelnolialGridRowTechnologyElement(melnolialGrid, rowElementInfo);
		}
		public MelnolialGridRowChildBaseTechnologyElement(MelnolialGridRowTechnologyElement parent, string name) : base(parent, name) { }
		public override void FillElementInfoFromName(string name, ref MelnolialGridElementInfo elementInfo) {
			// The row name is copied only from a row parent; with any other parent it is left as
			// it is.
			if(Parent is MelnolialGridRowTechnologyElement) {
				elementInfo.RowName = (Parent as MelnolialGridRowTechnologyElement).ElementInfo.RowName;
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
