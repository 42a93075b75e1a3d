/*
 * Finds one cell of a row footer, identified by view, row handle, column and footer row. It
 * extends DXGridFooterCell, reusing that class's column, footer row and view fields and adding its
 * own cached row handle. When the footer row is above 0, the constructor folds it into the column
 * segment of the Name string. Each getter prefers its cached field; otherwise it parses the row
 * handle here or defers to the base class getters.
 */
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    using System;
    using Microsoft.VisualStudio.TestTools.UITesting;

    public class DXRowFooterCell : DXGridFooterCell {
        /// <summary>
        /// A separate cache, because DXGridFooterCell keeps no row handle of its own.
        /// </summary>
        protected int? rowHandleInternal;

        #region PropertyNames
        public new class PropertyNames : DXGridFooterCell.PropertyNames {
            public new const string RowHandle = "RowHandle";
        }
        #endregion // PropertyNames

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        public DXRowFooterCell() : this((UITestControl) null) { }

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        /// <param name="testControl">Test control</param>
        public DXRowFooterCell(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Use to create instance with search properties.
        /// </summary>
        /// <param name="gridControl">Grid control</param>
        /// <param name="viewName">View name</param>
        /// <param name="columnName">Column name</param>
        /// <param name="rowHandle">Row handle</param>
        /// <param name="footerRow">Footer row</param>
        public DXRowFooterCell(DXGrid gridControl, string viewName, string columnName, int rowHandle, int footerRow) : base(gridControl) {
            string className = "GridControlRowFooterCell";
            // Footer row 0 or below leaves the column alone. Footer row 2 with column "Amount"
            // gives "Amount,2", and that combined text is what gets stored and what ColumnName
            // returns.
            if(footerRow > 0)
                columnName = columnName + "," + footerRow;
            // For view "gridView1", row 4, column "Amount" and footer row 2 this gives
            // "gridControl1GridControlRowFooterCell[View]gridView1[Row]4[Column]Amount,2".
            string controlName = gridControl.Name + className + "[View]" + viewName + "[Row]" + rowHandle + "[Column]" + columnName;
            this.SearchProperties.Add(PropertyNames.Name, controlName);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
            this.SearchProperties.Add("HierarchyLevel", "1");
            this.columnNameInternal = columnName;
            this.footerRowInternal = footerRow;
            this.rowHandleInternal = rowHandle;
            this.viewNameInternal = viewName;
        }

        public override int RowHandle {
            get {
                if(this.rowHandleInternal == null) {
                    if(this.SearchProperties.Contains(DXTestControl.PropertyNames.Name)) {
                        // The example name gives "4", which parses to 4. A null or non-numeric
                        // segment leaves the field null for the fallback below.
                        string rowHandleSubstring = Utilities.GetStringBetweenTwoSubstrings(this.SearchProperties[DXTestControl.PropertyNames.Name], "[Row]", "[Column]");
                        int rowHangleParsed;
                        if(rowHandleSubstring != null && int.TryParse(rowHandleSubstring, out rowHangleParsed))
                            this.rowHandleInternal = rowHangleParsed;
                    }
                    if(this.rowHandleInternal == null)
                        this.rowHandleInternal = base.RowHandle;
                }
                return (int) this.rowHandleInternal;
            }
        }

        public override string ColumnName {
            get {
                if(this.columnNameInternal == null) {
                    // No parsing happens here. DXGridFooterCell's getter sees the same empty
                    // field, takes the text after "[Column]" (such as "Amount,2") or its own
                    // fallback, and fills the shared field.
                    this.columnNameInternal = base.ColumnName;
                }
                return this.columnNameInternal;
            }
        }

        public override int FooterRow {
            get {
                if(this.footerRowInternal == null)
                    this.footerRowInternal = base.FooterRow;
                return (int) this.footerRowInternal;
            }
        }

    }
}
