/*
 * Represents a tree list node identified by NodesHierarchy, a path of indices from the root; the
 * last index gives its name "Node<n>". A node built from an info creates its parent chain at once
 * by dropping the last index step by step. A node built from a name appends the parsed index to
 * its parent node's hierarchy. State values come from VariableInfo, and many child kinds can be
 * found by name.
 */
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using DevExpress.CodedUIExtension;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class TreeListNodeTechnologyElement : TreeListElementBaseTechnologyElement {
        /// <summary>
        /// For example, hierarchy [0,2,5] creates a parent with [0,2], which in turn creates one
        /// with [0]. A node whose hierarchy has one entry gets no node parent here.
        /// </summary>
        public TreeListNodeTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo) : base(treeList, elementInfo) {
            if(elementInfo.NodesHierarchy != null && elementInfo.NodesHierarchy.Length > 1) {
                List<int> parentHierarchy = new List<int>(elementInfo.NodesHierarchy);
                parentHierarchy.RemoveAt(parentHierarchy.Count - 1);
                TreeListElementInfo parentInfo = elementInfo;
                // The parent's info is elementInfo with the last index removed from
                // NodesHierarchy.
                parentInfo.NodesHierarchy = parentHierarchy.ToArray();
                this.parentInternal = new TreeListNodeTechnologyElement(treeList, parentInfo);
            }
        }
        public TreeListNodeTechnologyElement(TreeListTechnologyElement treeList, string name) : base(treeList, name) { }
        public TreeListNodeTechnologyElement(TreeListNodeTechnologyElement parent, string name) : base(parent, name) { }
        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.TreeListNode; }
        }
        /// <summary>
        /// The index is taken from the name around "Node" and appended to the parent node's
        /// hierarchy. For example, "Node3" under a node with [0,2] gives [0,2,3]. Under a parent
        /// that is not a node, such as the tree list, it gives [3].
        /// </summary>
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
            List<int> parentHierarchy = new List<int>();
            string indexInString =  Utilities.GetStringBetweenTwoSubstrings(name, "Node", null);
            int index = CodedUIUtils.ConvertFromString<int>(indexInString);
            if(this.Parent is TreeListNodeTechnologyElement)
                parentHierarchy.AddRange((this.Parent as TreeListNodeTechnologyElement).ElementInfo.NodesHierarchy);
            parentHierarchy.Add(index);
            elementInfo.NodesHierarchy = parentHierarchy.ToArray();
        }
        public override void SetElementType(ref TreeListElementInfo elementInfo) {
            elementInfo.ElementType = TreeListElements.Node;
        }
        /// <summary>
        /// The inverse of FillElementInfoFromName: only the last hierarchy entry appears in the
        /// name.
        /// </summary>
        protected override string GetName() {
            return "Node" + ElementInfo.NodesHierarchy[ElementInfo.NodesHierarchy.Length - 1];
        }
        protected override string GetFriendlyName() {
            return Name;
        }
        public bool Expanded { get { return VariableInfo.Expanded; } }
        public bool Checked { get { return VariableInfo.Checked; } }
        public override string ClassName { get { return "TreeListNode"; } }
        public int NodesCount { get { return VariableInfo.NodesCount; } }
        public int Height { get { return VariableInfo.Height; } }
        public bool Selected { get { return VariableInfo.Selected; } }
        public override bool Focused { get { return VariableInfo.Focused; } }
        public int StateImageIndex { get { return VariableInfo.StateImageIndex; } }
        /// <summary>
        /// Tag converts the remote value back to an object, while TagAsString returns the raw
        /// string form.
        /// </summary>
        public object Tag { get { return CodedUIUtils.GetValue(VariableInfo.Tag) ; } }
        public string TagAsString { get { return VariableInfo.Tag.ValueAsString; } }
        /// <summary>
        /// The "HasFocus" property name maps to Focused.
        /// </summary>
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "Expanded":
                    return Expanded;
                case "Checked":
                    return Checked;
                case "NodesCount":
                    return NodesCount;
                case "Height":
                    return Height;
                case "Selected":
                    return Selected;
                case "HasFocus":
                    return Focused;
                case "StateImageIndex":
                    return StateImageIndex;
                case "Tag":
                    return Tag;
                case "TagAsString":
                    return TagAsString;
                default:
                    return base.GetPropertyValue(propertyName);
            }
        }
        /// <summary>
        /// Unlike the other GetChildren overrides, this one has no base fallback: an unmatched
        /// class name returns an empty array.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> children = new List<UITechnologyElement>();
            switch(searchProperties.ClassName.Value) {
                case "TreeListCell":
                    children.Add(new TreeListCellTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListNode":
                    // A nested node is created with this node as its parent, so its hierarchy
                    // extends this node's hierarchy.
                    children.Add(new TreeListNodeTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListNodeCheckBox":
                    children.Add(new TreeListNodeCheckBoxTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListNodeButton":
                    children.Add(new TreeListNodeButtonTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListRowIndicator":
                    children.Add(new TreeListRowIndicatorTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListRowIndicatorEdge":
                    children.Add(new TreeListRowIndicatorEdgeTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListNodeSelectImage":
                    children.Add(new TreeListNodeSelectImageTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListNodeStateImage":
                    children.Add(new TreeListNodeStateImageTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "TreeListRowFooter":
                    children.Add(new TreeListRowFooterTechnologyElement(this, searchProperties.Name.Value));
                    break;
            }
            return children.ToArray();
        }
    }
}
