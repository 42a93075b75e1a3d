/*
 * Wraps one tree list cell, found under its row by column name. The constructor records the row
 * and, only when the row is a DXTreeListNode, the node. Otherwise Node and Row find them later
 * from the parent control. Column builds a header from the cell's Name. The active editor and
 * focus go through the cell's technology element.
 */
using Microsoft.VisualStudio.TestTools.UITesting;
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXTreeListCell : DXTreeListElement {
        public new class PropertyNames : DXTestControl.PropertyNames {
            public const string Text = "Text";
            public const string Value = "Value";
            public const string ActiveEditor = "ActiveEditor";
            public const string Column = "Column";
            public const string Node = "Node";
            public const string Selected = "Selected";
            public const string HasFocus = "HasFocus";
        }
        protected DXTreeListNode nodeInternal = null;
        protected DXTreeListRowBase rowInternal = null;

        public DXTreeListCell() : this(null) { }
        public DXTreeListCell(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// The tree list comes from the row and the row is the search parent; a null row throws
        /// before any field is set.
        /// </summary>
        public DXTreeListCell(DXTreeListRowBase row, string columnName)
          : base(row.TreeList, row) {
            rowInternal = row;
            // This is null for rows that are not nodes, such as the auto filter row, and Node then
            // tries the parent control.
            nodeInternal = row as DXTreeListNode;
            string className = "TreeListCell";
            string name = columnName;
            this.SearchProperties.Add(PropertyNames.Name, name);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
        }

        /// <summary>
        /// Read-only here, unlike Value.
        /// </summary>
        public string Text {
            get {
                return base.Text;
            }
        }
        public override object Value {
            get {
                return base.Value;
            }
            set {
                base.Value = value;
            }
        }
        public override bool Selected {
            get {
                return base.Selected;
            }
        }
        public override bool HasFocus {
            get {
                return base.HasFocus;
            }
        }

        /// <summary>
        /// Each access builds a new header, using this cell's Name as the column name.
        /// </summary>
        public DXTreeListColumnHeader Column {
            get {
                return new DXTreeListColumnHeader(this.TreeList, this.Name);
            }
        }
        public DXTreeListNode Node {
            get {
                if(nodeInternal == null) {
                    this.nodeInternal = this.GetParentDXTestControl() as DXTreeListNode;
                }
                return this.nodeInternal;
            }
        }
        public DXTreeListRowBase Row {
            get {
                if(rowInternal == null) {
                    this.rowInternal = this.GetParentDXTestControl() as DXTreeListRowBase;
                }
                return this.rowInternal;
            }
        }
        public DXTestControl ActiveEditor {
            get {
                TreeListCellTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as TreeListCellTechnologyElement;
                if(element != null) {
                    // The non-generic FromDXTechnologyElement result is as-cast, so a wrapper of
                    // another type gives null.
                    return FromDXTechnologyElement(element.ActiveEditor, this) as DXTestControl;
                }
                return null;
            }
        }

        /// <summary>
        /// Does nothing when the control has no cell element.
        /// </summary>
        public override void SetFocus() {
            TreeListCellTechnologyElement element = GetProperty(PropertyNames.UITechnologyElement) as TreeListCellTechnologyElement;
            if(element != null) {
                element.SetFocus();
            }
        }
    }
}
