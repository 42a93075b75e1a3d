/*
 * Finds a column header, or a column in the grid's group panel, in a DevExpress grid under Coded
 * UI and reads or changes its sort, group, filter and layout settings. The search constructor
 * packs grid name, header class, view and column into one Name search property. When an instance
 * was created another way, ViewName and ColumnName parse those parts back out of that string and
 * cache them in the protected fields. Settings go through GetProperty and SetProperty. The custom
 * filter window opens through a call over the IPC connection found by window handle, and cells are
 * resolved through the owning grid.
 */
namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    using System;
    using Microsoft.VisualStudio.TestTools.UITesting;

    public class DXColumnHeader : DXGridElement {
        /// <summary>
        /// Cached column name: set by the search constructor or filled on the first ColumnName
        /// read. The getter never recomputes it once it is non-null.
        /// </summary>
        protected string columnNameInternal;

        #region PropertyNames
        /// <summary>
        /// Keys passed to GetProperty and SetProperty. They extend the grid element keys, so
        /// inherited keys such as Name and ClassName stay reachable through this class.
        /// </summary>
        public new class PropertyNames : DXGridElement.PropertyNames {
            public const string SortIndex = "SortIndex";
            public const string SortOrder = "SortOrder";
            public const string FilterString = "FilterString";
            public const string ColumnName = "ColumnName";
            public const string GroupIndex = "GroupIndex";
            public const string VisibleIndex = "VisibleIndex";
            public const string Width = "Width";
            public const string Text = "Text";
        }
        #endregion // PropertyNames

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        public DXColumnHeader() : this((UITestControl) null) { }

        /// <summary>
        /// Default instance.
        /// Use to create instance for perform actions.
        /// </summary>
        /// <param name="testControl">Test control</param>
        public DXColumnHeader(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Use to create instance with search properties.
        /// </summary>
        /// <param name="gridControl">Grid control</param>
        /// <param name="viewName">View name</param>
        /// <param name="columnName">Column name</param>
        public DXColumnHeader(DXGrid gridControl, string viewName, string columnName, bool isGroupPanelColumn) : base(gridControl) {
            string className;
            // The class name decides which kind of header the search matches and also becomes part
            // of the Name string.
            if(isGroupPanelColumn)
                className = "GridControlGroupPanelColumn";
            else
                className = "GridControlColumnHeader";
            // For grid "gridControl1", view "gridView1", column "Price" and a normal header this
            // gives "gridControl1GridControlColumnHeader[View]gridView1[Column]Price". The [View]
            // and [Column] markers are what the getters below parse.
            string controlName = gridControl.Name + className + "[View]" + viewName + "[Column]" + columnName;
            this.SearchProperties.Add(PropertyNames.Name, controlName);
            this.SearchProperties.Add(PropertyNames.ClassName, className);
            // HierarchyLevel "1" is added as a third search condition next to Name and ClassName.
            this.SearchProperties.Add("HierarchyLevel", "1");
            // Filling the caches here means instances built by this constructor never parse the
            // Name string.
            this.viewNameInternal = viewName;
            this.columnNameInternal = columnName;
        }

        public string Text {
            get { return base.Text; }
        }

        public override int Width {
            get { return base.Width; }
            set { base.Width = value; }
        }

        public override int VisibleIndex {
            get { return base.VisibleIndex; }
            set { base.VisibleIndex = value; }
        }

        public override int GroupIndex {
            get { return base.GroupIndex; }
            set { base.GroupIndex = value; }
        }

        public int SortIndex {
            // The cast expects an int from GetProperty; a boxed value of another type throws
            // InvalidCastException.
            get { return (int) GetProperty(PropertyNames.SortIndex); }
            set { SetProperty(PropertyNames.SortIndex, value); }
        }

        public ColumnSortOrder SortOrder {
            get { return (ColumnSortOrder) GetProperty(PropertyNames.SortOrder); }
            set { SetProperty(PropertyNames.SortOrder, value); }
        }

        public override string ColumnName {
            get {
                // Lookup order: cached field, then the text after "[Column]" in the Name search
                // property, then the inherited getter. Null is passed as the end marker because
                // the column is the last segment the constructor writes.
                if(this.columnNameInternal == null) {
                    if(this.SearchProperties.Contains(DXTestControl.PropertyNames.Name))
                        this.columnNameInternal = Utilities.GetStringBetweenTwoSubstrings(this.SearchProperties[DXTestControl.PropertyNames.Name], "[Column]", null);
                    // Reached when there is no Name property or parsing gave null, so the
                    // inherited getter supplies the value.
                    if(this.columnNameInternal == null)
                        this.columnNameInternal = base.ColumnName;
                }
                return this.columnNameInternal;
            }
        }

        public override string ViewName {
            get {
                if(this.viewNameInternal == null) {
                    // The view segment sits between "[View]" and "[Column]"; with the example name
                    // above this yields "gridView1".
                    if(this.SearchProperties.Contains(DXTestControl.PropertyNames.Name))
                        this.viewNameInternal = Utilities.GetStringBetweenTwoSubstrings(this.SearchProperties[DXTestControl.PropertyNames.Name], "[View]", "[Column]");
                    if(this.viewNameInternal == null)
                        this.viewNameInternal = base.ViewName;
                }
                return this.viewNameInternal;
            }
        }

        public override string FilterString {
            get {
                return base.FilterString;
            }
            set {
                base.FilterString = value;
            }
        }

        public void OpenColumnCustomFilterWindow() {
            // The remote object is looked up by the window handle, and the call passes the column
            // name before the view name.
            IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.OpenCustomFilterWindow(WindowHandle, this.ColumnName, this.ViewName);
        }

        public DXCell GetCell(int rowHandle) {
            // Delegates to the owning grid; if DXGrid resolves to null this throws
            // NullReferenceException.
            return this.DXGrid.GetCell(this.ViewName, this.ColumnName, rowHandle);
        }
    }
}
