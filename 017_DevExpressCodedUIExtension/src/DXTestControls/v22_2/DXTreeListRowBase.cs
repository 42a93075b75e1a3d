/*
 * Serves as the base for tree list rows, such as nodes and the auto filter row. It builds cells
 * under the row by column name.
 */
using Microsoft.VisualStudio.TestTools.UITesting;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public abstract class DXTreeListRowBase : DXTreeListElement {
        public new class PropertyNames : DXTestControl.PropertyNames {
        }

        public DXTreeListRowBase() : this(null) { }
        public DXTreeListRowBase(UITestControl container) : base(container) { }

        public DXTreeListRowBase(DXTreeList treeList, DXTestControl parent)
          : base(treeList, parent) {
        }

        public DXTreeListCell GetCell(string columnName) {
            return new DXTreeListCell(this, columnName);
        }
        /// <summary>
        /// Uses the header's Name as the column name, so it matches GetCell(column.Name).
        /// </summary>
        public DXTreeListCell GetCell(DXTreeListColumnHeader column) {
            return new DXTreeListCell(this, column.Name);
        }
    }
}
