/*
 * Wraps a tree list's auto filter row, which is found by fixed name and class name under the tree
 * list. The tree list serves as both owner and search parent.
 */
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXTreeListAutoFilterRow: DXTreeListRowBase {
        public new class PropertyNames : DXTestControl.PropertyNames {
        }
        /// <summary>
        /// The cast chooses the tree list constructor over the UITestControl one.
        /// </summary>
        public DXTreeListAutoFilterRow() : this((DXTreeList)null) { }
        public DXTreeListAutoFilterRow(UITestControl testControl) : base(testControl) { }

        public DXTreeListAutoFilterRow(DXTreeList treeList)
          : base(treeList, treeList) {
            string className = "TreeListAutoFilterRow";
            string name = "TreeListAutoFilterRow";
            this.SearchProperties.Add(PropertyNames.Name, name);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
        }
    }
}
