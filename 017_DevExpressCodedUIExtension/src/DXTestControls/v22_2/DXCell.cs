using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using System;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for a cell in a grid control. Call its methods to emulate the user actions, and query its properties to obtain cell-specific information.
    /// </summary>
    public class DXCell : DXGridElement {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for cells in the UI.
        /// </summary>
        public new class PropertyNames : DXGridElement.PropertyNames {
            /// <summary>
            /// The property that gets the text displayed by the cell.
            /// Identifies the <see cref="DXCell.Text"/> property.
            /// </summary>
            public const string Text = "Text";
            /// <summary>
            /// The property that gets or sets the value assigned to the cell.
            /// Identifies the <see cref="DXCell.Value"/> property.
            /// </summary>
            public const string Value = "Value";
            /// <summary>
            /// The property that gets the index of the row handle that the cell belongs to.
            /// Identifies the <see cref="DXCell.RowHandle"/> property.
            /// </summary>
            public const string RowHandle = "RowHandle";
            /// <summary>
            /// The property that gets the name of the column that the cell belongs to.
            /// Identifies the <see cref="DXCell.ColumnName"/> property.
            /// </summary>
            public const string ColumnName = "ColumnName";
            /// <summary>
            /// The property that gets the error text of the cell.
            /// Identifies the <see cref="DXCell.ErrorText"/> property.
            /// </summary>
            public const string ErrorText = "ErrorText";
        }

        /// <summary>
        /// Caches filled lazily by ColumnName and RowHandle. Null means "not yet resolved".
        /// </summary>
        protected string columnNameInternal;
        /// <summary>
        /// This is nullable so that row handle 0, or any negative handle, is not mistaken for
        /// "unknown".
        /// </summary>
        protected int? rowHandleInternal;

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCell"/> class.
        /// </summary>
        public DXCell() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCell"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXCell(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXCell"/> class.
        /// </summary>
        /// <param name="gridControl">A grid control.</param>
        /// <param name="viewName">The name of a grid control view.</param>
        /// <param name="columnName">The name of a grid column.</param>
        /// <param name="rowHandle">A row handle.</param>
        public DXCell(DXGrid gridControl, string viewName, string columnName, int rowHandle) : base(gridControl) {
            string className = "GridControlCell";
            // The search name packs view, row and column behind fixed markers, and ViewName,
            // RowHandle and ColumnName parse them back out. For example, grid "g1", view "v1", row
            // 3 and column "colA" give "g1GridControlCell[View]v1[Row]3[Column]colA". Changing a
            // marker breaks those parsers.
            string searchName = gridControl.Name + className + "[View]" + viewName + "[Row]" + rowHandle + "[Column]" + columnName;
            SearchProperties.Add(PropertyNames.Name, searchName);
            SearchProperties.Add(PropertyNames.ClassName, className);
            // The cell is searched as a direct child of the grid.
            SearchProperties.Add("HierarchyLevel", "1");
            this.viewNameInternal = viewName;
            this.columnNameInternal = columnName;
            this.rowHandleInternal = rowHandle;
        }

        /// <summary>
        /// Gets the text displayed by the cell.
        /// </summary>
        public new string Text { get { return base.Text; } }

        /// <summary>
        /// Gets or sets the value assigned to the cell.
        /// </summary>
        public override object Value {
            get {
                return base.Value;
            }
            set {
                base.Value = value;
            }
        }

        /// <summary>
        /// Gets column header for the <see cref="DXCell"/> inside grid. 
        /// </summary>
        public DXColumnHeader Column {
            get {
                // The view type is asked for remotely on every access. A banded view needs the
                // banded header wrapper, and every other view gets the plain header.
                var windowHandle = (IntPtr)GetProperty("WindowHandle");
                GridControlViews viewType = IpcConnectionHelper.GetRemoteObject(windowHandle).GridMethods.GetViewTypeFromName(windowHandle, this.ViewName);
                if (viewType == GridControlViews.BandedView) {
                    return new DXBandedColumnHeader(this.DXGrid, this.ViewName, this.ColumnName, false);
                }
                return new DXColumnHeader(this.DXGrid, this.ViewName, this.ColumnName, false);
            }
        }

        /// <summary>
        /// Gets the name of the view displayed in the grid control. Returns the name specified in its SearchProperties collection.
        /// </summary>
        public override string ViewName {
            get {
                // Once it is resolved, the value is cached and never re-read, even if
                // SearchProperties change later.
                if (viewNameInternal == null) {
                    if (SearchProperties.Contains(PropertyNames.Name))
                        viewNameInternal = Utilities.GetStringBetweenTwoSubstrings(SearchProperties[PropertyNames.Name], "[View]", "[Row]");

                    // This falls back to the base lookup when there is no Name or no
                    // [View]...[Row] span.
                    if (viewNameInternal == null)
                        viewNameInternal = base.ViewName;
                }
                return viewNameInternal;
            }
        }

        /// <summary>
        /// Gets the name of the column associated with the grid row cell. 
        /// </summary>
        public override string ColumnName {
            get {
                // Allow to search for cells without specifying their owners
                if (columnNameInternal == null) {
                    if(SearchProperties.Contains(PropertyNames.Name))
                        columnNameInternal = Utilities.GetStringBetweenTwoSubstrings(SearchProperties[PropertyNames.Name], "[Column]", null);

                    // This falls back to the base lookup when the name has no column part.
                    if (columnNameInternal == null)
                        columnNameInternal = base.ColumnName;
                }
                return columnNameInternal;
            }
        }

        /// <summary>
        /// Gets the row handle associated with the grid row cell.
        /// </summary>
        public override int RowHandle {
            get {
                // Allow to search for cells without specifying their owners and rows 
                if (!rowHandleInternal.HasValue) {
                    if (SearchProperties.Contains(PropertyNames.Name)) {
                        string rowValue = Utilities.GetStringBetweenTwoSubstrings(SearchProperties[PropertyNames.Name], "[Row]", "[Column]");
                        if (rowValue != null) {
                            int rowintValue;
                            // If the row part is not a number, the cache stays empty and the base
                            // lookup below is used.
                            if (Int32.TryParse(rowValue, out rowintValue))
                                rowHandleInternal = rowintValue;
                        }
                    }

                    if (!rowHandleInternal.HasValue)
                        rowHandleInternal = base.RowHandle;
                }
                // Both paths leave the cache filled, so the Value here is always present.
                return rowHandleInternal.Value;
            }
        }

        /// <summary>
        /// Gets the error text of the cell.
        /// </summary>
        public override string ErrorText { get { return base.ErrorText; } }

        /// <summary>
        /// Gets the appearance of cell.
        /// </summary>
        public override AppearanceObject Appearance {
            get {
                return base.Appearance;
            }
        }
    }
}
