/*
 * Represents a tree list node's expand button as a child of the node. Its element type is
 * ExpandButton, and its Expanded state is read from the remote variable info of the base class.
 */
namespace DevExpress.CodedUIExtension {
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Runtime.InteropServices;

	[ComVisible(true)]
	public class TreeListNodeButtonTechnologyElement : TreeListNodeChildBaseTechnologyElement {
		public TreeListNodeButtonTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo) : base(treeList, elementInfo) { }
		public TreeListNodeButtonTechnologyElement(TreeListNodeTechnologyElement parent, string name) : base(parent, name) { }
		/// <summary>
		/// This type tells the remote side which part of the node to look up.
		/// </summary>
		public override void SetElementType(ref TreeListElementInfo elementInfo) {
			elementInfo.ElementType = TreeListElements.ExpandButton;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.TreeListNodeButton; }
		}
		public bool Expanded {
			// The value comes from live remote state through VariableInfo, not from the stored
			// element info.
			get { return VariableInfo.Expanded; }
		}
		public override string ClassName {
			get { return "TreeListNodeButton"; }
		}
		public override object GetPropertyValue(string propertyName) {
			// Only "Expanded" is handled here. Any other property name goes to the base class.
			if(propertyName == "Expanded") {
				return Expanded;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
