/*
 * Finds a data row of a grid view by row handle and gives access to its cells and to focus. The
 * search Name joins the grid name, the row class, the view and the row handle. The RowHandle
 * getter parses the handle back when it was not set and caches it. VisibleCells builds a DXCell
 * for each shown, ungrouped column of the row's view. SetFocus focuses the row by writing a
 * view/row string to the grid.
 */
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2
{
    using System.Collections.Generic;
    using System;
    using Microsoft.VisualStudio.TestTools.UITesting;

    public class DXRow : DXGridElement
    {
        #region PropertyNames
        public new class PropertyNames : DXGridElement.PropertyNames
        {
            public const string RowHandle = "RowHandle";
        }
        #endregion

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        public DXRow()
            : this((UITestControl)null)
        {
        }

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        /// <param name="testControl">Test control</param>
        public DXRow(UITestControl testControl)
            : base(testControl)
        {
        }

        /// <summary>
        /// Use to create instance with search properties.
        /// </summary>
        /// <param name="gridControl">Grid control</param>
        /// <param name="viewName">View name</param>
        /// <param name="rowHandle">Row handle</param>
        public DXRow(DXGrid gridControl, string viewName, int rowHandle)
            : base(gridControl)
        {
            string className = "GridControlRow";
            // For view "gridView1" and row handle 3 this gives
            // "gridControl1GridControlRow[View]gridView1[Row]3".
            string controlName = gridControl.Name + className + "[View]" + viewName + "[Row]" + rowHandle;
            this.SearchProperties.Add(PropertyNames.Name, controlName);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
            this.SearchProperties.Add("HierarchyLevel", "1");
            this.viewNameInternal = viewName;
            this.rowHandleInternal = rowHandle;
        }

        /// <summary>
        /// Cached row handle, where null means not yet resolved; the search constructor sets it
        /// directly.
        /// </summary>
        protected int? rowHandleInternal;
        public override int RowHandle
        {
            get
            {
                if (this.rowHandleInternal == null)
                {
                    if (this.SearchProperties.Contains(DXTestControl.PropertyNames.Name))
                    {
                        string rowHandleSubstring = Utilities.GetStringBetweenTwoSubstrings(this.SearchProperties[DXTestControl.PropertyNames.Name], "[Row]", "[Column]");
                        int rowHangleParsed;
                        // int.TryParse rejects a null or non-numeric segment, leaving the field
                        // null for the fallback below.
                        if (rowHandleSubstring != null && int.TryParse(rowHandleSubstring, out rowHangleParsed))
                            this.rowHandleInternal = rowHangleParsed;
                    }
                    // The inherited getter supplies the handle when parsing gave nothing, and that
                    // value is cached too.
                    if (this.rowHandleInternal == null)
                        this.rowHandleInternal = base.RowHandle;
                }
                return (int)this.rowHandleInternal;
            }
        }

        public DXCell[] VisibleCells
        {
            get
            {
                DXGrid.View view = null;
                List<DXCell> visibleCells = new List<DXCell>();
                // Every view is scanned without stopping, so if several views share a name the
                // last one wins. When no view matches, the result is an empty array.
                foreach (DXGrid.View viewLoop in this.DXGrid.Views)
                    if (viewLoop.Name == this.ViewName)
                        view = viewLoop;
                if (view != null)
                {
                    foreach (DXColumnHeader column in view.Columns)
                        if (column.GroupIndex < 0 && column.VisibleIndex >= 0)
                            visibleCells.Add(new DXCell(this.DXGrid, this.ViewName, column.ColumnName, this.RowHandle));
                }
                return visibleCells.ToArray();
            }
        }

        public DXCell GetCell(string columnName)
        {
            // The column name comes from the caller, and the view and row handle come from this
            // row.
            return this.DXGrid.GetCell(this.ViewName, columnName, this.RowHandle);
        }

        public override void SetFocus()
        {
            // For view "gridView1" and handle 3 this writes "[View]gridView1[Row]3", the same
            // marker format the Name strings use.
            this.DXGrid.FocusedRowAsString = "[View]" + this.ViewName + "[Row]" + this.RowHandle;
        }
    }
}
