/*
 * Serves as the base for elements that sit inside a node row, such as row indicators, select
 * images and row footers. It stores the owning row's node path in the element info and borrows the
 * row's name and friendly name. Built from element info, it rebuilds that row as its parent.
 */
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public abstract class TreeListNodeChildBaseTechnologyElement : TreeListElementBaseTechnologyElement {
        /// <summary>
        /// Rebuilds the owning row from the info: the auto-filter row when the flag is set,
        /// otherwise a node element with the same node path.
        /// </summary>
        public TreeListNodeChildBaseTechnologyElement(TreeListTechnologyElement treeList, TreeListElementInfo elementInfo)
            : base(treeList, elementInfo) {
            TreeListElementInfo info = new TreeListElementInfo();
            if(elementInfo.IsAutoFilterRowElement) {
                info.ElementType = TreeListElements.TreeListAutoFilterRow;
                this.parentInternal = new TreeListAutoFilterRowTechnologyElement(treeList, info);
            } else {
                info.ElementType = TreeListElements.TreeListNode;
                info.NodesHierarchy = elementInfo.NodesHierarchy;
                this.parentInternal = new TreeListNodeTechnologyElement(treeList, info);
            }
        }

        public TreeListNodeChildBaseTechnologyElement(TreeListNodeTechnologyElement parent, string name)
            : base(parent, name) { }
        /// <summary>
        /// The auto-filter check comes first because TreeListAutoFilterRowTechnologyElement derives
        /// from TreeListNodeTechnologyElement and would also pass the node test; a parent of
        /// neither type leaves the info unchanged.
        /// </summary>
        public override void FillElementInfoFromName(string name, ref TreeListElementInfo elementInfo) {
            if(Parent is TreeListAutoFilterRowTechnologyElement) {
                elementInfo.IsAutoFilterRowElement = true;
                elementInfo.NodesHierarchy = new int[] { };
            } else if(Parent is TreeListNodeTechnologyElement) {
                elementInfo.NodesHierarchy = (Parent as TreeListNodeTechnologyElement).ElementInfo.NodesHierarchy;
            }
        }
        /// <summary>
        /// Children share the parent's name, so only their class names tell them apart.
        /// </summary>
        protected override string GetName() {
            return Parent.Name;
        }
        protected override string GetFriendlyName() {
            return Parent.FriendlyName;
        }
    }
}
