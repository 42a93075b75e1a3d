/*
 * Exposes a grid in the application under test to Coded UI tests by querying it over IPC, with the
 * grid's window handle used both to reach the remote object and to identify the grid in each call.
 * DXGrid builds one View wrapper per view name the first time Views is read and keeps that array.
 * Each View forwards questions about its columns, focus, selection, cell values and searches to
 * the remote GridMethods object, always passing its own name so the call is scoped to that view.
 * Row, cell and group-row wrappers are built only from a view name plus a column name or row
 * handle, so creating them makes no remote call. GetColumn is the exception, since it asks for the
 * view type. Filtering is written through the grid-level FilterString setter with the view name
 * encoded into the string, and read back per view.
 */
using DevExpress.Utils.CodedUISupport;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    public class DXGrid : DXTestControl {
        /// <summary>
        /// Stays null until Views is first read. After that, the same array is returned on every
        /// read, and nothing in this class refreshes it.
        /// </summary>
        protected View[] viewsInternal;
        
        public DXGrid() : this(null) {}
        public DXGrid(Microsoft.VisualStudio.TestTools.UITesting.UITestControl testControl) : base(testControl) { }
        public DXGrid(Microsoft.VisualStudio.TestTools.UITesting.UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }
        
        /// <summary>
        /// Only the setter is overridden, so reading FocusedCell still uses the base getter.
        /// </summary>
        public override DXCell FocusedCell {
            set { base.FocusedCell = value; }
        }

        public override string FocusedRowAsString {
            set { base.FocusedRowAsString = value; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override string FilterString {
            // Reading the grid-wide filter always throws. View.FilterString reads the filter per
            // view, and its setter writes back through the setter below.
            get { throw new System.NotSupportedException("Not supported. Use \"FilterString\" property of \"Views\" collection element please"); }
            set { base.FilterString = value; }
        }

        public View[] Views {
            get {
                if (viewsInternal == null) {
                    // The handle is fetched fresh rather than cached. It is cast straight to
                    // IntPtr, so the property must yield one.
                    System.IntPtr windowHandle = (System.IntPtr)GetProperty("WindowHandle");
                    string[] viewNames = GetViewNames(windowHandle);
                    viewsInternal = new View[viewNames.Length];
                    for (int i = 0; i < viewsInternal.Length; i++) {
                        viewsInternal[i] = new View(this, viewNames[i]);
                    }
                }
                return viewsInternal;
            }
        }

        private string[] GetViewNames(System.IntPtr windowHandle) {
            return IpcConnectionHelper.GetRemoteObject(windowHandle).GridMethods.GetViewsNames(windowHandle);
        }

        /// <summary>
        /// The factory methods only wrap their arguments. Nothing here checks that the view, column
        /// or row handle exists.
        /// </summary>
        public DXRow GetRow(string viewName, int rowHandle) {
            return new DXRow(this, viewName, rowHandle);
        }
        public DXCell GetCell(string viewName, string columnName, int rowHandle) {
            return new DXCell(this, viewName, columnName, rowHandle);
        }
        public DXColumnHeader GetColumn(string viewName, string columnName) {
            System.IntPtr windowHandle = (System.IntPtr)GetProperty("WindowHandle");
            // This remote call picks the header type: a BandedGridView gets a
            // DXBandedColumnHeader, and every other view type gets a plain DXColumnHeader. The
            // same rule is applied in View.Columns.
            GridControlViews viewType = IpcConnectionHelper.GetRemoteObject(windowHandle).GridMethods.GetViewTypeFromName(windowHandle, viewName);
            if (viewType == GridControlViews.BandedGridView) {
                return new DXBandedColumnHeader(this, viewName, columnName, false);
            } else {
                return new DXColumnHeader(this, viewName, columnName, false);
            }
        }
        public DXGroupRow GetGroupRow(string viewName, int rowHandle) {
            return new DXGroupRow(this, viewName, rowHandle);
        }

        /// <summary>
        /// Lightweight handle for one named view of the grid. Apart from the cached checkbox
        /// selector column name, it stores nothing, and every member queries the grid live.
        /// </summary>
        public class View {
            protected DXGrid dxGrid;
            private string checkBoxSelectorColumnNameInternal;

            public View(DXGrid dxGrid, string name) {
                this.dxGrid = dxGrid;
                this.Name = name;
                // The returned value is not kept; the call only reads the grid's WindowHandle
                // property.
                dxGrid.GetProperty("WindowHandle");
            }

            public string Name { get; protected set; }

            public DXColumnHeader[] Columns {
                get {
                    // ColumnNames makes one remote call per column plus one more. After that, the
                    // view type is asked once for the whole array rather than once per column.
                    string[] columnNames = ColumnNames;
                    DXColumnHeader[] columns = new DXColumnHeader[columnNames.Length];
                    bool isBandedGridView = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetViewTypeFromName(dxGrid.WindowHandle, Name) == GridControlViews.BandedGridView;
                    for (int i = 0; i < columnNames.Length; i++) {
                        if (isBandedGridView) {
                            columns[i] = new DXBandedColumnHeader(dxGrid, Name, columnNames[i], false);
                            continue;
                        }
                        columns[i] = new DXColumnHeader(dxGrid, Name, columnNames[i], false);
                    }
                    return columns;
                }
            }

            public string[] ColumnNames {
                get {
                    List<string> result = new List<string>();
                    string columnName;
                    int i = 0;
                    // Names are fetched by index until the remote side returns null. For example,
                    // a view with three columns costs four calls, for indices 0 to 3, with index 3
                    // returning null. An empty string is kept as a name, because only null ends
                    // the loop.
                    while(true) {
                        columnName = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetColumnName(dxGrid.WindowHandle, i, Name);
                        if(columnName == null) break;
                        i++;
                        result.Add(columnName);
                    }
                    return result.ToArray();
                }
            }
            public DXColumnHeader CheckboxSelectorColumn {
                get {
                    return new DXColumnHeader(dxGrid, Name, CheckBoxSelectorColumnName, false);
                }
            }
            public string CheckBoxSelectorColumnName {
                get {
                    // The name is cached after the first non-null answer, while a null answer is
                    // asked again on the next read. The remote call receives only the window
                    // handle, not this view's name.
                    if(checkBoxSelectorColumnNameInternal == null) {
                        checkBoxSelectorColumnNameInternal = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetCheckboxSelectorColumnName(dxGrid.WindowHandle);
                    }
                    return checkBoxSelectorColumnNameInternal;
                }
            }
            public string FilterString {
                get { return IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetActiveFilterString(dxGrid.WindowHandle, Name); }
                // The view is encoded into the grid-level string. For example, view "gridView1"
                // with value "[Price] > 5" is sent as "[View]gridView1[FilterString][Price] > 5".
                set { dxGrid.FilterString = "[View]" + Name + "[FilterString]" + value; }
            }
            public DXTestControl ActiveEditor {
                get {
                    // A zero handle means no editor is active, and the result is null. Otherwise,
                    // the editor's control type name selects a DXTestControl subclass. That
                    // subclass is created with the grid as its only constructor argument and is
                    // given Name, ClassName and a HierarchyLevel of "1" as search properties, so
                    // Coded UI looks for it under the grid.
                    System.IntPtr activeEditorHandle = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetGridActiveEditorHandle(dxGrid.WindowHandle, Name);
                    if (activeEditorHandle == System.IntPtr.Zero) return null;
                    DXTechnologyElement dxte = UIElementFactory.GetUIElement(activeEditorHandle);
                    System.Type type = TestControlsHelper.GetTestControlTypeFromControlTypeName(dxte.ControlTypeName);
                    // Activator.CreateInstance throws if the chosen type has no public constructor
                    // accepting the grid.
                    DXTestControl editor = (DXTestControl)(System.Activator.CreateInstance(type, new object[] { dxGrid }));
                    editor.SearchProperties.Add(Microsoft.VisualStudio.TestTools.UITesting.UITestControl.PropertyNames.Name, dxte.Name);
                    editor.SearchProperties.Add(Microsoft.VisualStudio.TestTools.UITesting.UITestControl.PropertyNames.ClassName, dxte.ClassName);
                    editor.SearchProperties.Add("HierarchyLevel", "1");
                    return editor;
                }
            }
            public DXCell FocusedCell {
                get {
                    GridElementInfo gridElementInfo = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetGridFocus(dxGrid.WindowHandle, Name);
                    // A result comes only from a focused cell in this same view. Focus on another
                    // element type or in another view gives null.
                    if (gridElementInfo.ElementType == GridControlElements.Cell && gridElementInfo.ViewName == Name) {
                        int rowHandle = gridElementInfo.RowHandle;
                        string columnName = gridElementInfo.ColumnName;
                        if (columnName == null) {
                            // When the remote side reports no column, the loop keeps overwriting
                            // columnName, so the last column with a negative GroupIndex wins. For
                            // example, with A grouped and B and C ungrouped, C is chosen. Each
                            // Columns read here rebuilds the array through remote calls.
                            for (int i = 0; i < Columns.Length; i++) {
                                if (Columns[i].GroupIndex < 0)
                                    columnName = Columns[i].ColumnName;
                            }
                        }
                        // The result is still null when every column is grouped or the view has no
                        // columns.
                        if (columnName == null) return null;
                        return new DXCell(dxGrid, Name, columnName, rowHandle);
                    }
                    return null;
                }
                set {
                    // The grid applies the cell, and the cell carries its own view name.
                    dxGrid.FocusedCell = value;
                }
            }
            public bool IsMultiSelect {
                get {
                    GridSelectionMode result = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetGridSelectionMode(dxGrid.WindowHandle, Name);
                    // Only Default and Row count as single selection. Every other mode, such as
                    // CheckBoxRow, MultipleCell or MultipleRow, counts as multi-select.
                    return !(result == GridSelectionMode.Default || result == GridSelectionMode.Row);
                }
            }
            public GridMultiSelectMode MultiSelectMode {
                get {
                    switch (IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetGridSelectionMode(dxGrid.WindowHandle, Name)) {
                        case GridSelectionMode.CheckBoxRow:
                            return GridMultiSelectMode.CheckBoxRowSelect;
                        case GridSelectionMode.MultipleCell:
                            return GridMultiSelectMode.CellSelect;
                        case GridSelectionMode.MultipleRow:
                            return GridMultiSelectMode.RowSelect;
                        // Modes without their own case, including Default and Row, report
                        // RowSelect. Use IsMultiSelect to tell single row selection from multiple.
                        default:
                            return GridMultiSelectMode.RowSelect;
                    }
                }
            }
            public DXCell[] GetSelectedCells() {
                List<DXCell> result = new List<DXCell>();
                GridElementInfo[] selectedCells = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetGridSelectedCells(dxGrid.WindowHandle, Name);
                // A null array from the remote side yields an empty array. Entries whose ViewName
                // differs from this view's name are dropped.
                if (selectedCells != null) {
                    foreach (GridElementInfo cellInfo in selectedCells) {
                        if (cellInfo.ViewName == Name) {
                            result.Add(new DXCell(dxGrid, cellInfo.ViewName, cellInfo.ColumnName, cellInfo.RowHandle));
                        }
                    }
                }
                return result.ToArray();
            }

            public DXRow[] GetSelectedRows() {
                List<DXRow> result = new List<DXRow>();
                GridElementInfo[] selectedRows = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetGridSelectedRows(dxGrid.WindowHandle, Name);
                // Follows the same rules as GetSelectedCells: a null array gives an empty result,
                // and rows from other views are skipped.
                if (selectedRows != null) {
                    foreach (GridElementInfo rowInfo in selectedRows) {
                        if (rowInfo.ViewName == Name) {
                            result.Add(new DXRow(dxGrid, rowInfo.ViewName, rowInfo.RowHandle));
                        }
                    }
                }
                return result.ToArray();
            }

            /// <summary>
            /// These shortcuts pass this view's name to the grid's factory methods, so GetColumn
            /// still makes its view-type call.
            /// </summary>
            public DXRow GetRow(int rowHandle) {
                return dxGrid.GetRow(Name, rowHandle);
            }
            public DXCell GetCell(string columnName, int rowHandle) {
                return dxGrid.GetCell(Name, columnName, rowHandle);
            }
            public DXColumnHeader GetColumn(string columnName) {
                return dxGrid.GetColumn(Name, columnName);
            }
            public DXGroupRow GetGroupRow(int rowHandle) {
                return dxGrid.GetGroupRow(Name, rowHandle);
            }

            public string GetCellText(string columnName, int rowHandle) {
                ValueStruct wrValueStruct = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetGridElementValue(dxGrid.WindowHandle, rowHandle, columnName, Name, GridControlElements.Cell);
                // When the remote side reports that the value was not read, the method returns
                // null instead of throwing.
                if (wrValueStruct.WasValueRead) {
                    return wrValueStruct.DisplayText;
                }
                return null;
            }

            public object GetCellValue(string columnName, int rowHandle) {
                ValueStruct wrValueStruct = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetGridElementValue(dxGrid.WindowHandle, rowHandle, columnName, Name, GridControlElements.Cell);
                if(wrValueStruct.WasValueRead) {
                    // The raw value is rebuilt from the ValueStruct by CodedUIUtils.GetValue,
                    // rather than being taken from DisplayText as GetCellText does.
                    return DevExpress.Utils.CodedUISupport.CodedUIUtils.GetValue(wrValueStruct);
                }
                return null;
            }
            public void SetCellValue(string columnName, int rowHandle, object value) {
                // The value travels over IPC as its string form plus its type name, both taken
                // from a ValueStruct.
                ValueStruct valueStruct = new ValueStruct(value);
                IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.SetCellValue(dxGrid.WindowHandle, rowHandle, columnName, Name, valueStruct.ValueAsString, valueStruct.ValueTypeName);
            }

            public int RowCount {
                get {
                    // The remote side is asked to handle the view member named "RowCount", and the
                    // string it returns is converted to int.
                    return DevExpress.Utils.CodedUISupport.CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.HandleViewViaReflection(dxGrid.WindowHandle, Name, "RowCount", null, null, false));
                }
            }

            public DXCell[] GetCellsByText(DXColumnHeader column, string cellText) {
                List<DXCell> result = new List<DXCell>();
                string columnName = column.ColumnName;
                // Only DisplayText is set, so the search is by text. The two trailing booleans are
                // true and false here. The ByValue searches pass false as the first, and the
                // GetFirst methods pass true as the second.
                ValueStruct valueStruct = new ValueStruct();
                valueStruct.DisplayText = cellText;

                int[] rowHandles = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetCellsRowHandlesByValue(dxGrid.WindowHandle, columnName, Name, valueStruct, true, false);
                foreach (int handle in rowHandles) {
                    // Each cell is built by the given column from a returned row handle, so the
                    // column's own view determines the cell's view. No match gives an empty array.
                    result.Add(column.GetCell(handle));
                }
                return result.ToArray();
            }

            public DXCell GetFirstCellByText(DXColumnHeader column, string cellText) {
                string columnName = column.ColumnName;
                ValueStruct valueStruct = new ValueStruct();
                valueStruct.DisplayText = cellText;

                int[] rowHandles = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetCellsRowHandlesByValue(dxGrid.WindowHandle, columnName, Name, valueStruct, true, true);
                // Only the first returned handle is used, and no match gives null.
                if (rowHandles.Length > 0) {
                    return column.GetCell(rowHandles[0]);
                }
                return null;
            }

            public DXCell[] GetCellsByValue(DXColumnHeader column, object cellValue) {
                List<DXCell> result = new List<DXCell>();
                string columnName = column.ColumnName;
                // Here the search is by value: cellValue is wrapped by ValueStruct's constructor,
                // as in SetCellValue, instead of being set as DisplayText.
                ValueStruct valueStruct = new ValueStruct(cellValue);

                int[] rowHandles = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetCellsRowHandlesByValue(dxGrid.WindowHandle, columnName, Name, valueStruct, false, false);
                foreach (int handle in rowHandles) {
                    result.Add(column.GetCell(handle));
                }
                return result.ToArray();
            }

            public DXCell GetFirstCellByValue(DXColumnHeader column, object cellValue) {
                string columnName = column.ColumnName;
                ValueStruct valueStruct = new ValueStruct(cellValue);

                int[] rowHandles = IpcConnectionHelper.GetRemoteObject(dxGrid.WindowHandle).GridMethods.GetCellsRowHandlesByValue(dxGrid.WindowHandle, columnName, Name, valueStruct, false, true);
                // As in GetFirstCellByText, only the first handle is used, and no match gives
                // null.
                if (rowHandles.Length > 0) {
                    return column.GetCell(rowHandles[0]);
                }
                return null;
            }
        }

        /// <summary>
        /// Adds no property names to the inherited set.
        /// </summary>
        new public class PropertyNames : DXTestControl.PropertyNames {

        }
    }
}
