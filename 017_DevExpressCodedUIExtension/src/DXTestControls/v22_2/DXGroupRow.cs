/*
 * Finds a group row of a grid view by row handle and reports its text, value, grouped column and
 * that column's header. The search constructor first asks the running application, over IPC
 * through the grid's window handle, for the column name that goes with the row. It then builds the
 * Name string from view, row handle and that column. When the fields are empty, the getters parse
 * those segments back, fall back to the inherited getters, and cache each result.
 */
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    using System;
    using Microsoft.VisualStudio.TestTools.UITesting;

    public class DXGroupRow : DXGridElement {
        /// <summary>
        /// Caches for the column name and row handle. The nullable row handle uses null for "not
        /// yet resolved".
        /// </summary>
        protected string columnNameInternal;
        protected int? rowHandleInternal;

        #region PropertyNames
        public new class PropertyNames : DXGridElement.PropertyNames {
            public const string Text = "Text";
            public const string Value = "Value";
            public const string RowHandle = "RowHandle";
            public const string ColumnName = "ColumnName";
        }
        #endregion // PropertyNames

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        public DXGroupRow() : this((UITestControl) null) { }

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        /// <param name="testControl">Test control</param>
        public DXGroupRow(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Use to create instance with search properties.
        /// </summary>
        /// <param name="gridControl">Grid control</param>
        /// <param name="viewName">View name</param>
        /// <param name="rowHandle">Row handle</param>
        public DXGroupRow(DXGrid gridControl, string viewName, int rowHandle) : base(gridControl) {
            string className = "GridControlGroupRow";
            // The caller does not pass the column name, so construction needs a live grid with a
            // window handle and makes a remote call before any search runs.
            IntPtr windowHandle = (IntPtr) gridControl.GetProperty(DXGroupRow.PropertyNames.WindowHandle);
            string columnName = IpcConnectionHelper.GetRemoteObject(windowHandle).GridMethods.GetColumnNameFromGroupRow(windowHandle, rowHandle, viewName);
            // For view "gridView1", row handle 4 and column "Country" this gives
            // "gridControl1GridControlGroupRow[View]gridView1[Row]4[Column]Country".
            string controlName = gridControl.Name + className + "[View]" + viewName + "[Row]" + rowHandle + "[Column]" + columnName;
            this.SearchProperties.Add(PropertyNames.Name, controlName);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
            this.SearchProperties.Add("HierarchyLevel", "1");
            // Filling all three caches means the getters below never parse the Name string for
            // rows built here.
            this.viewNameInternal = viewName;
            this.columnNameInternal = columnName;
            this.rowHandleInternal = rowHandle;
        }

        public string Text {
            get { return base.Text; }
        }

        public object Value {
            get { return base.Value; }
        }

        /// <summary>
        /// Gets group row column
        /// </summary>
        public DXColumnHeader Column {
            get {
                // Passing true makes the header search for the class
                // "GridControlGroupPanelColumn", so it finds the column in the group panel rather
                // than the normal header. A new instance is built on each read.
                return new DXColumnHeader(this.DXGrid, this.ViewName, this.ColumnName, true);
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

        public override int RowHandle {
            get {
                if(this.rowHandleInternal == null) {
                    if(this.SearchProperties.Contains(DXTestControl.PropertyNames.Name)) {
                        // The handle lies between "[Row]" and "[Column]"; the example name gives
                        // "4", which parses to 4.
                        string rowHandleSubstring = Utilities.GetStringBetweenTwoSubstrings(this.SearchProperties[DXTestControl.PropertyNames.Name], "[Row]", "[Column]");
                        int rowHangleParsed;
                        if(rowHandleSubstring != null && int.TryParse(rowHandleSubstring, out rowHangleParsed))
                            this.rowHandleInternal = rowHangleParsed;
                    }
                    // A missing Name property or an unparsable segment leads here, and the
                    // inherited getter's value is cached instead.
                    if(this.rowHandleInternal == null)
                        this.rowHandleInternal = base.RowHandle;
                }
                return (int) this.rowHandleInternal;
            }
        }
    }
}
