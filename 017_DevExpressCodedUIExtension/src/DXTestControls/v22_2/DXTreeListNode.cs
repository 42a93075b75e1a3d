/*
 * Locates a tree list node by its zero-based index within a parent and exposes node state through
 * the base element or by property name. Child nodes are built from this node: GetChildNode and
 * Nodes create new node controls whose parent is this one. Search properties are a "Node"+index
 * name and the class "TreeListNode". A disambiguation flag keeps a child from matching a parent
 * with the same search values.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UIControls;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using DevExpress.Utils.CodedUISupport.TestHandlers;
using HorizontalAlignment = System.Windows.Forms.HorizontalAlignment;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
	public class DXTreeListNode : DXTreeListRowBase {
		public DXTreeListNode()
			: this((UITestControl)null) {
		}
		public DXTreeListNode(UITestControl testControl)
			: base(testControl) {
		}
		/// <summary>
		/// The node's Name is "Node" followed by its index, so index 3 gives "Node3". Indexes are
		/// relative to the parent, not to the whole tree.
		/// </summary>
		public DXTreeListNode(DXTreeList treeList, DXTestControl parent, int nodeIndex)
			: base(treeList, parent) {
			string className = "TreeListNode";
			string name = "Node" + CodedUIUtils.ConvertToString(nodeIndex);
			SearchProperties.Add(PropertyNames.Name, name);
			SearchProperties.Add(PropertyNames.ClassName, className);
			// A child with the same index as its parent node gets identical search values; for
			// example, child 0 of "Node0" is also "Node0". DisambiguateChild then keeps the search
			// from matching the parent itself.
			if (parent != null &&
				parent.SearchProperties.Contains(PropertyNames.Name) && parent.SearchProperties.Contains(PropertyNames.ClassName) &&
				parent.SearchProperties[PropertyNames.Name] == name && parent.SearchProperties[PropertyNames.ClassName] == className) {
				this.SearchConfigurations.Add(SearchConfiguration.DisambiguateChild);
			}
		}
		/// <summary>
		/// The child inherits the parent's tree list, so a node chain always refers back to one
		/// tree list.
		/// </summary>
		public DXTreeListNode(DXTreeListNode parentNode, int nodeIndex)
			: this(parentNode.TreeList, parentNode, nodeIndex) {
		}
		/// <summary>
		/// The tree list serves as both owner and search parent, which yields a top-level node.
		/// </summary>
		public DXTreeListNode(DXTreeList treeList, int nodeIndex)
			: this(treeList, treeList, nodeIndex) {
		}
		#region Properties
		public override bool Checked
		{
			get { return base.Checked; }
			set { base.Checked = value; }
		}
		public override bool Expanded
		{
			get { return base.Expanded; }
			set { base.Expanded = value; }
		}
		public override int Height
		{
			get { return base.Height; }
			set { base.Height = value; }
		}
		public DXTreeListNode GetChildNode(int index) {
			return new DXTreeListNode(this, index);
		}
		public override int NodesCount
		{
			get { return base.NodesCount; }
		}
		public DXTreeListNode[] Nodes
		{
			// NodesCount is read once and drives the array size. With zero children the result is
			// an empty array, and each entry is a locator for index i under this node.
			get
			{
				int nodesCount = NodesCount;
				DXTreeListNode[] nodes = new DXTreeListNode[nodesCount];
				for(int i = 0; i < nodes.Length; i++) {
					nodes[i] = new DXTreeListNode(this, i);
				}
				return nodes;
			}
		}
		public override bool Selected
		{
			get { return base.Selected; }
		}
		public override bool HasFocus
		{
			get { return base.HasFocus; }
		}
		public object Tag
		{
			// Returns the raw remote value, while TagAsString asks for a separate string form. The
			// `as` cast there yields null when that property is not a string.
			get { return GetProperty("Tag"); }
		}
		public string TagAsString
		{
			get { return GetProperty("TagAsString") as string; }
		}
		public int StateImageIndex
		{
			// The plain (int) unboxing cast throws if the remote value is not a boxed int.
			get { return (int)GetProperty("StateImageIndex"); }
			set { SetProperty("StateImageIndex", value); }
		}
		#endregion
		public class PropertyNames : DXTestControl.PropertyNames {
			public const string Checked = "Checked";
			public const string Expanded = "Expanded";
			public const string NodesCount = "NodesCount";
			public const string Selected = "Selected";
			public const string HasFocus = "HasFocus";
			public const string Nodes = "Nodes";
			public const string StateImageIndex = "StateImageIndex";
			public const string Tag = "Tag";
			public const string TagAsString = "TagAsString";
		}
	}
}
