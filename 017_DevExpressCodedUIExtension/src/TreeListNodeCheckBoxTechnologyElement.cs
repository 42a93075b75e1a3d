/*
 * Represents a tree list node's check box as a child of the node. Its element type is CheckBox,
 * and its Checked state is read from the remote variable info of the base class.
 */
namespace DevExpress.CodedUIExtension {
	using Microsoft.VisualStudio.TestTools.UITest.Extension;
	using DevExpress.Utils.CodedUISupport;
	using System.Runtime.InteropServices;

	[ComVisible(true)]
	public class TreeListNodeCheckBoxTechnologyElement : TreeListNodeChildBaseTechnologyElement {
		public TreeListNodeCheckBoxTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo) : base(treeList, elementInfo) { }
		public TreeListNodeCheckBoxTechnologyElement(TreeListNodeTechnologyElement parent, string name) : base(parent, name) { }
		/// <summary>
		/// This type tells the remote side which part of the node to look up.
		/// </summary>
		public override void SetElementType(ref TreeListElementInfo elementInfo) {
			elementInfo.ElementType = TreeListElements.CheckBox;
		}
		public override string ControlTypeName {
			get { return TestControlsHelper.DXControlTypes.TreeListNodeCheckBox; }
		}
		public bool Checked {
			// The value comes from live remote state through VariableInfo, not from the stored
			// element info.
			get { return VariableInfo.Checked; }
		}
		public override string ClassName {
			get { return "TreeListNodeCheckBox"; }
		}
		public override object GetPropertyValue(string propertyName) {
			// Only "Checked" is handled here. Any other property name goes to the base class.
			if(propertyName == "Checked") {
				return Checked;
			}
			return base.GetPropertyValue(propertyName);
		}
	}
}
