using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class MelnolialGridRecordValueEdgeTechnologyElement : MelnolialGridElementBaseTechnologyElement {
		public MelnolialGridRecordValueEdgeTechnologyElement(MelnolialGridTechnologyElement melnolialGrid, MelnolialGridElementInfo elementInfo) : base(melnolialGrid, elementInfo) { }
		public MelnolialGridRecordValueEdgeTechnologyElement(MelnolialGridTechnologyElement parent, string name) : base(parent, name) { }
		public override void FillElementInfoFromName(string name, ref MelnolialGridElementInfo elementInfo) {
			// The whole name is stored as the row name, and no markers are parsed.
			elementInfo.RowName = name;
		}
		public override void SetElementType(ref MelnolialGridElementInfo elementInfo) {
			elementInfo.ElementType = MelnolialGridElements.RecordValueEdge;
		}
		public override string ControlTypeName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXControlTypes.PropertyGridRecordValueEdge : TestControlsHelper.DXControlTypes.MelnolialGridRecordValueEdge; }
		}
		protected override string GetName() {
			// The name is the grid parent's name, so it does not tell record value edges apart.
			// The friendly name is the fixed class name.
			return Parent.Name;
		}
		protected override string GetFriendlyName() {
			return ClassName;
		}
		public override string ClassName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXClassNames.PropertyGridRecordValueEdge : TestControlsHelper.DXClassNames.MelnolialGridRecordValueEdge; }
		}
	}
}
