using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class MelnolialGridRowEdgeTechnologyElement : MelnolialGridRowChildBaseTechnologyElement {
		public MelnolialGridRowEdgeTechnologyElement(MelnolialGridTechnologyElement melnolialGrid, MelnolialGridElementInfo elementInfo) : base(melnolialGrid, elementInfo) { }
		public MelnolialGridRowEdgeTechnologyElement(MelnolialGridRowTechnologyElement parent, string name) : base(parent, name) { }
		public override void SetElementType(ref MelnolialGridElementInfo elementInfo) {
			elementInfo.ElementType = MelnolialGridElements.RowEdge;
		}
		protected override string GetFriendlyName() {
			// This overrides the base, which would return the row's friendly name, so edges are
			// shown by their class name.
			return ClassName;
		}
		public override string ControlTypeName {
			get {
				return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXControlTypes.PropertyGridRowEdge : TestControlsHelper.DXControlTypes.MelnolialGridRowEdge;
			}
		}
		public override string ClassName {
			get { return IsPropertyGridControlElement(Parent) ? TestControlsHelper.DXClassNames.PropertyGridRowEdge : TestControlsHelper.DXClassNames.MelnolialGridRowEdge; }
		}
	}
}
