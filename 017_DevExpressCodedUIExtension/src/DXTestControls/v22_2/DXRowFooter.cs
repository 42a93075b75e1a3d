/*
 * Finds a row footer of a grid view by row handle and hands out its cells. Like DXGroupRow, the
 * search constructor asks the application over IPC for the column name that goes with the row
 * handle. It then writes view, row and column into the Name string. When the fields are empty, the
 * getters parse those segments back and cache them. GetCell passes this footer's view and row
 * handle, plus the caller's column and footer row, to DXRowFooterCell.
 */
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    using System;
    using Microsoft.VisualStudio.TestTools.UITesting;

    public class DXRowFooter : DXGridElement {
        protected string columnNameInternal;
        /// <summary>
        /// Nullable so that null means "not yet resolved"; the search constructor fills it
        /// directly.
        /// </summary>
        protected int? rowHandleInternal;

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        public DXRowFooter() : this((UITestControl) null) { }

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        /// <param name="testControl">Test control</param>
        public DXRowFooter(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Use to create instance with search properties.
        /// </summary>
        /// <param name="gridControl">Grid control</param>
        /// <param name="viewName">View name</param>
        /// <param name="rowHandle">Row handle</param>
        public DXRowFooter(DXGrid gridControl, string viewName, int rowHandle) : base(gridControl) {
            string className = "GridControlRowFooter";
            // The grid's window handle picks the IPC connection. The column name is fetched with
            // the same remote method DXGroupRow uses, so construction needs the application
            // running.
            IntPtr windowHandle = (IntPtr) gridControl.GetProperty(DXRowFooter.PropertyNames.WindowHandle);
            string columnName = IpcConnectionHelper.GetRemoteObject(windowHandle).GridMethods.GetColumnNameFromGroupRow(windowHandle, rowHandle, viewName);
            // For view "gridView1", row 4 and a returned column "Country" this gives
            // "gridControl1GridControlRowFooter[View]gridView1[Row]4[Column]Country".
            string controlName = gridControl.Name + className + "[View]" + viewName + "[Row]" + rowHandle + "[Column]" + columnName;
            this.SearchProperties.Add(PropertyNames.Name, controlName);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
            this.SearchProperties.Add("HierarchyLevel", "1");
            this.viewNameInternal = viewName;
            this.columnNameInternal = columnName;
            this.rowHandleInternal = rowHandle;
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

        public override int RowHandle {
            get {
                if(this.rowHandleInternal == null) {
                    if(this.SearchProperties.Contains(DXTestControl.PropertyNames.Name)) {
                        // The example name gives "4", which parses to 4. A null or non-numeric
                        // segment leaves the field null, so the inherited getter supplies the
                        // value.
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

        public DXRowFooterCell GetCell(string columnName, int footerRow) {
            // Reads ViewName and RowHandle, so the parsing or fallbacks above run here if the
            // fields are still empty.
            return new DXRowFooterCell(this.DXGrid, this.ViewName, columnName, this.RowHandle, footerRow);
        }
    }
}
