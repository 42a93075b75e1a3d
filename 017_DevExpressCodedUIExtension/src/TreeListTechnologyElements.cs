/*
 * Defines two tree list node parts, the row indicator edge and the state image, on a shared base
 * class. Each can be built from element info or from a parent node and a name, writes its own
 * element type through SetElementType, and reports a fixed control type and class name. The state
 * image reads StateImageIndex from its parent node instead of from itself.
 */
using DevExpress.Utils.CodedUISupport;
namespace DevExpress.CodedUIExtension {
	[System.Runtime.InteropServices.ComVisible(true)]
	public class TreeListRowIndicatorEdgeTechnologyElement : TreeListNodeChildBaseTechnologyElement {
		public TreeListRowIndicatorEdgeTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo) : base(treeList, elementInfo) { }
		public TreeListRowIndicatorEdgeTechnologyElement(TreeListNodeTechnologyElement parent, string name) : base(parent, name) { }
		/// <summary>
		/// Writes this class's element type into the info passed by ref.
		/// </summary>
		public override void SetElementType(ref TreeListElementInfo elementInfo) {
			elementInfo.ElementType = TreeListElements.RowIndicatorEdge;
		}
		public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.TreeListRowIndicatorEdge; } }
		public override string ClassName { get { return "TreeListRowIndicatorEdge"; } }
	}
	[System.Runtime.InteropServices.ComVisible(true)]
	public class TreeListNodeStateImageTechnologyElement : TreeListNodeChildBaseTechnologyElement {
		public TreeListNodeStateImageTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo) : base(treeList, elementInfo) { }
		public TreeListNodeStateImageTechnologyElement(TreeListNodeTechnologyElement parent, string name) : base(parent, name) { }
		public override void SetElementType(ref TreeListElementInfo elementInfo) {
			elementInfo.ElementType = TreeListElements.StateImage;
		}
		public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.TreeListNodeStateImage; } }
		public override string ClassName { get { return "TreeListNodeStateImage"; } }
		public override object GetPropertyValue(string propertyName) {
			// StateImageIndex is answered by the parent node's GetPropertyValue; every other name
			// goes to the base element.
			if(propertyName == "StateImageIndex")
				return Parent.GetPropertyValue(propertyName);
			return base.GetPropertyValue(propertyName);
		}
	}
}
