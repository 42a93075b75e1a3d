/*
 * Finds one summary cell in a grid view's footer and exposes its text, value and column. The
 * search constructor writes view, footer row and column into the Name string in that order. When
 * the fields are empty, the ViewName, ColumnName and FooterRow getters parse those segments back
 * and cache each result. Column builds a matching header from the resolved view and column names.
 * DXRowFooterCell derives from this class and shares these fields.
 */
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    using System;
    using Microsoft.VisualStudio.TestTools.UITesting;

    public class DXGridFooterCell : DXGridElement {
        protected string columnNameInternal;
        /// <summary>
        /// Nullable so that null means "not yet resolved", which no int value could mark.
        /// </summary>
        protected int? footerRowInternal;

        #region PropertyNames
        public new class PropertyNames : DXGridElement.PropertyNames {
            public const string Text = "Text";
            public const string Value = "Value";
            public const string FooterRow = "FooterRow";
            public const string ColumnName = "ColumnName";
        }
        #endregion // PropertyNames

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        public DXGridFooterCell() : this((UITestControl) null) { }

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        /// <param name="testControl">Test control</param>
        public DXGridFooterCell(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Use to create instance with search properties.
        /// </summary>
        /// <param name="gridControl">Grid control</param>
        /// <param name="viewName">View name</param>
        /// <param name="columnName">Column name</param>
        /// <param name="footerRow">Footer row</param>
        public DXGridFooterCell(DXGrid gridControl, string viewName, string columnName, int footerRow) : base(gridControl) {
            string className = "GridControlFooterCell";
            // With grid "gridControl1", view "gridView1", row 0 and column "Amount" this gives
            // "gridControl1GridControlFooterCell[View]gridView1[Row]0[Column]Amount".
            string controlName = gridControl.Name + className + "[View]" + viewName + "[Row]" + footerRow + "[Column]" + columnName;
            this.SearchProperties.Add(PropertyNames.Name, controlName);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
            this.SearchProperties.Add("HierarchyLevel", "1");
            this.columnNameInternal = columnName;
            this.footerRowInternal = footerRow;
            // All three caches are filled, so the getters below skip parsing for cells built here.
            this.viewNameInternal = viewName;
        }

        public string Text {
            get { return base.Text; }
        }

        public object Value {
            get { return base.Value; }
        }

        /// <summary>
        /// Gets footer cell column
        /// </summary>
        public DXColumnHeader Column {
            get {
                // A new normal header (not a group panel column) is built on each read from this
                // cell's resolved view and column.
                return new DXColumnHeader(this.DXGrid, this.ViewName, this.ColumnName, false);
            }
        }

        public override string ViewName {
            get {
                if(this.viewNameInternal == null) {
                    if(this.SearchProperties.Contains(DXTestControl.PropertyNames.Name))
                        this.viewNameInternal = Utilities.GetStringBetweenTwoSubstrings(this.SearchProperties[DXTestControl.PropertyNames.Name], "[View]", "[Row]");
                    if(this.viewNameInternal == null)
                        this.viewNameInternal = base.ViewName;
                }
                return this.viewNameInternal;
            }
        }

        public override string ColumnName {
            get {
                if(this.columnNameInternal == null) {
                    if(this.SearchProperties.Contains(DXTestControl.PropertyNames.Name))
                        this.columnNameInternal = Utilities.GetStringBetweenTwoSubstrings(this.SearchProperties[DXTestControl.PropertyNames.Name], "[Column]", null);
                    if(this.columnNameInternal == null)
                        this.columnNameInternal = base.ColumnName;
                }
                return this.columnNameInternal;
            }
        }

        public virtual int FooterRow {
            get {
                if(this.footerRowInternal == null) {
                    if(this.SearchProperties.Contains(DXTestControl.PropertyNames.Name)) {
                        // From the example name this gets "0". int.TryParse turns it into 0, while
                        // a null or non-numeric segment leaves the field null.
                        string rowHandleSubstring = Utilities.GetStringBetweenTwoSubstrings(this.SearchProperties[DXTestControl.PropertyNames.Name], "[Row]", "[Column]");
                        int rowHangleParsed;
                        if(rowHandleSubstring != null && int.TryParse(rowHandleSubstring, out rowHangleParsed))
                            this.footerRowInternal = rowHangleParsed;
                    }
                    // When parsing fails, the footer row comes from the inherited RowHandle getter
                    // and is cached like a parsed value.
                    if(this.footerRowInternal == null)
                        this.footerRowInternal = base.RowHandle;
                }
                return (int) this.footerRowInternal;
            }
        }
    }
}
