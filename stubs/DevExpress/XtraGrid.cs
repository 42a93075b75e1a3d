// Stand-in for DevExpress WinForms 22.2: DevExpress.XtraGrid (GridControl, GridView, BandedGridView,
// columns, bands and the views' event arguments). The GridControl shows its DataSource's rows through
// the main view's visible columns in a DataGridView in virtual mode; the view reports the focused
// row, cell values and raises the events that a DataGridView lets it raise.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid
{
    public enum ColumnSortMode { Default, Value, DisplayText, Custom }
    public enum ColumnGroupInterval { Default, Value, Date, DateMonth, DateYear, DateRange, Alphabetical, DisplayText }
    public enum ColumnFilterMode { Value, DisplayText }

    public class EmbeddedNavigator
    {
        public BorderStyles ButtonStyle { get; set; }
        public Padding Margin { get; set; }
        public bool ShowToolTips { get; set; }
        public bool Visible { get; set; }
    }
    public class GridLevelNode
    {
        public string RelationName { get; set; }
        public BaseView LevelTemplate { get; set; }
        public GridLevelNodeCollection Nodes { get; } = new GridLevelNodeCollection();
    }
    public class GridLevelNodeCollection : Collection<GridLevelNode>
    {
        public void AddRange(GridLevelNode[] nodes) { foreach (var n in nodes) Add(n); }
        public GridLevelNode Add(string relationName, BaseView template) { var n = new GridLevelNode { RelationName = relationName, LevelTemplate = template }; Add(n); return n; }
    }
    public class GridLevelTree : GridLevelNode { }
    public class ViewRepositoryCollection : Collection<BaseView>
    {
        public void AddRange(BaseView[] views) { foreach (var v in views) if (!Contains(v)) Add(v); }
    }

    public class GridSummaryItem
    {
        public GridSummaryItem() { }
        public GridSummaryItem(SummaryItemType type, string fieldName, string displayFormat) { SummaryType = type; FieldName = fieldName; DisplayFormat = displayFormat; }
        public SummaryItemType SummaryType { get; set; } = SummaryItemType.None;
        public string FieldName { get; set; }
        public string DisplayFormat { get; set; }
        public object Tag { get; set; }
        public object SummaryValue { get; internal set; }
    }
    public class GridColumnSummaryItem : GridSummaryItem
    {
        public GridColumnSummaryItem() { }
        public GridColumnSummaryItem(SummaryItemType type, string fieldName, string displayFormat) : base(type, fieldName, displayFormat) { }
    }
    public class GridGroupSummaryItem : GridSummaryItem
    {
        public GridGroupSummaryItem() { }
        public GridGroupSummaryItem(SummaryItemType type, string fieldName, GridColumn showInColumn, string displayFormat) : base(type, fieldName, displayFormat) { ShowInGroupColumnFooter = showInColumn; }
        public GridColumn ShowInGroupColumnFooter { get; set; }
    }
    public class GridGroupSummaryItemCollection : Collection<GridGroupSummaryItem>
    {
        public void AddRange(GridSummaryItem[] items) { foreach (var i in items) Add(i as GridGroupSummaryItem ?? new GridGroupSummaryItem(i.SummaryType, i.FieldName, null, i.DisplayFormat)); }
        public GridGroupSummaryItem Add(SummaryItemType type, string fieldName, GridColumn showInColumn, string displayFormat) { var i = new GridGroupSummaryItem(type, fieldName, showInColumn, displayFormat); Add(i); return i; }
    }

    // Mono's DataGridView moves to its first cell when its window is made or it is bound anew as the
    // grid is first shown; the view keeps its own focused row then, as the grid does, and shows it.
    internal sealed class GridDataView : DataGridView
    {
        internal bool MakingHandle;
        internal Action HandleMade;
        protected override void OnHandleCreated(EventArgs e) { MakingHandle = true; try { base.OnHandleCreated(e); } finally { MakingHandle = false; } HandleMade?.Invoke(); }
        protected override void OnBindingContextChanged(EventArgs e) { MakingHandle = true; try { base.OnBindingContextChanged(e); } finally { MakingHandle = false; } HandleMade?.Invoke(); }
        // A grid that grows scrolls back up as far as its rows leave room, as DevExpress's does: Mono's keeps the offset its
        // scroll bar had while it was smaller, also once all rows fit and the bar is hidden, and then shows none of them.
        protected override void OnResize(EventArgs e)
        {
            var bar = Controls.OfType<VScrollBar>().FirstOrDefault();
            if (bar != null) bar.Value = Math.Max(0, Math.Min(bar.Value, Rows.GetRowsHeight(DataGridViewElementStates.Visible) - ClientSize.Height + (ColumnHeadersVisible ? ColumnHeadersHeight : 0)));
            base.OnResize(e);
        }
    }

    public class GridControl : UserControl, ISupportInitialize
    {
        internal readonly GridDataView Grid;
        // An equal font is no change (so a font set again while cells are drawn repaints nothing).
        public override Font Font { get => base.Font; set { if (!Equals(base.Font, value)) base.Font = value; } }
        BaseView mainView;
        object dataSource;
        string dataMember = "";
        int updateCount;
        public const int InvalidRowHandle = int.MinValue;
        public const int NewItemRowHandle = int.MinValue + 1;
        public const int AutoFilterRowHandle = int.MinValue + 2;

        public GridControl()
        {
            Grid = new GridDataView
            {
                Dock = DockStyle.Fill, VirtualMode = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect, MultiSelect = false,
                BorderStyle = System.Windows.Forms.BorderStyle.None, BackgroundColor = SystemColors.Window,
                RowHeadersWidth = 24, ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize,
                EditMode = DataGridViewEditMode.EditOnEnter
            };
            Controls.Add(Grid);
            Grid.CellValueNeeded += (s, e) => (mainView as GridView)?.OnCellValueNeeded(e);
            Grid.CellValuePushed += (s, e) => (mainView as GridView)?.OnCellValuePushed(e);
            Grid.CellFormatting += (s, e) => (mainView as GridView)?.OnCellFormatting(e);
            Grid.CellPainting += (s, e) => (mainView as GridView)?.OnCellPainting(e);
            Grid.CurrentCellChanged += (s, e) => { if (!Grid.MakingHandle) (mainView as GridView)?.OnCurrentCellChanged(); };
            Grid.HandleMade = () => (mainView as GridView)?.OnGridHandleMade();
            Grid.SelectionChanged += (s, e) => { if (!Grid.MakingHandle) (mainView as ColumnView)?.RaiseSelectionChanged(); };
            Grid.CellBeginEdit += (s, e) => (mainView as GridView)?.OnCellBeginEdit(e);
            Grid.CellEndEdit += (s, e) => (mainView as GridView)?.OnCellEndEdit(e);
            Grid.CellValidating += (s, e) => (mainView as GridView)?.OnCellValidating(e);
            Grid.CellMouseClick += (s, e) => (mainView as GridView)?.OnCellMouseClick(e);
            Grid.ColumnHeaderMouseClick += (s, e) => (mainView as GridView)?.OnHeaderClick(e);
            Grid.DataError += (s, e) => e.ThrowException = false;
            Grid.Click += (s, e) => { OnClick(e); mainView?.RaiseClick(e); };
            Grid.DoubleClick += (s, e) => { OnDoubleClick(e); mainView?.RaiseDoubleClick(e); };
            Grid.MouseDoubleClick += (s, e) => OnMouseDoubleClick(Translate(e));
            Grid.MouseClick += (s, e) => OnMouseClick(Translate(e));
            Grid.MouseDown += (s, e) => { OnMouseDown(Translate(e)); mainView?.RaiseMouseDown(Translate(e)); };
            Grid.MouseUp += (s, e) => { OnMouseUp(Translate(e)); mainView?.RaiseMouseUp(Translate(e)); };
            Grid.MouseMove += (s, e) => { OnMouseMove(Translate(e)); mainView?.RaiseMouseMove(Translate(e)); };
            Grid.MouseEnter += (s, e) => OnMouseEnter(e);
            Grid.MouseLeave += (s, e) => { OnMouseLeave(e); mainView?.RaiseMouseLeave(e); };
            Grid.MouseWheel += (s, e) => OnMouseWheel(e);
            Grid.KeyDown += (s, e) => { OnKeyDown(e); mainView?.RaiseKeyDown(e); };
            Grid.KeyUp += (s, e) => { OnKeyUp(e); mainView?.RaiseKeyUp(e); };
            Grid.KeyPress += (s, e) => { OnKeyPress(e); mainView?.RaiseKeyPress(e); };
            Grid.Scroll += (s, e) => (mainView as GridView)?.RaiseTopRowChanged();
            // The editor a cell opens is taken over by the first character typed into it, as DevExpress's grid opens
            // its editor with the typed text (Mono's text box put the character after the old value).
            Grid.EditingControlShowing += (s, e) =>
            {
                if (!(e.Control is TextBox box)) return;
                freshEditor = box;
                box.KeyDown -= OnEditorKeyDown; box.KeyDown += OnEditorKeyDown;
                box.KeyPress -= OnEditorKeyPress; box.KeyPress += OnEditorKeyPress;
            };
        }
        TextBox freshEditor;
        void OnEditorKeyDown(object sender, KeyEventArgs e) { if (e.KeyCode == Keys.Left || e.KeyCode == Keys.Right || e.KeyCode == Keys.Home || e.KeyCode == Keys.End || e.KeyCode == Keys.Back || e.KeyCode == Keys.Delete) freshEditor = null; }
        void OnEditorKeyPress(object sender, KeyPressEventArgs e) { if (sender == freshEditor && !char.IsControl(e.KeyChar)) freshEditor.SelectAll(); freshEditor = null; }
        MouseEventArgs Translate(MouseEventArgs e) => new MouseEventArgs(e.Button, e.Clicks, e.X + Grid.Left, e.Y + Grid.Top, e.Delta);

        public BaseView MainView
        {
            get => mainView;
            set { mainView = value; if (value != null) { value.SetGridControl(this); if (!ViewCollection.Contains(value)) ViewCollection.Add(value); } RefreshDataSource(); }
        }
        public BaseView DefaultView => MainView;
        /// <summary>
        /// Reading this always gives the main view, and setting it is ignored. DevExpress moves
        /// focus to the view it is given, such as an open detail view.
        /// </summary>
        public BaseView FocusedView { get => MainView; set { } }
        public ViewRepositoryCollection ViewCollection { get; } = new ViewRepositoryCollection();
        public ViewRepositoryCollection Views => ViewCollection;
        /// <summary>
        /// Level nodes are kept but never produce detail views here, unlike DevExpress, which opens
        /// a master row's details from the level tree's templates.
        /// </summary>
        public GridLevelTree LevelTree { get; } = new GridLevelTree();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public PersistentRepository ExternalRepository { get; set; }
        public EmbeddedNavigator EmbeddedNavigator { get; } = new EmbeddedNavigator();
        /// <summary>
        /// No navigator bar is shown, whatever this is set to, unlike DevExpress, which docks one
        /// under the rows when it is true.
        /// </summary>
        public bool UseEmbeddedNavigator { get; set; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public ToolTipController ToolTipController { get; set; }
        public DefaultBoolean AllowRestoreSelectionAndFocusedRow { get; set; } = DefaultBoolean.Default;
        public bool ShowOnlyPredefinedDetails { get; set; }
        public virtual object DataSource { get => dataSource; set { if (dataSource is IBindingList ob) ob.ListChanged -= OnListChanged; dataSource = value; if (ListSource is IBindingList nb) nb.ListChanged += OnListChanged; RefreshDataSource(); DataSourceChanged?.Invoke(this, EventArgs.Empty); } }
        public event EventHandler DataSourceChanged;
        public string DataMember { get => dataMember; set { dataMember = value ?? ""; RefreshDataSource(); } }
        // A data member the source does not (yet) hold gives no rows, as while a designer sets DataMember first.
        internal object ListSource
        {
            get
            {
                if (dataSource == null) return null;
                try { return ListBindingHelper.GetList(dataSource, dataMember); }
                catch (ArgumentException) { return null; }
            }
        }
        void OnListChanged(object sender, ListChangedEventArgs e) { if (updateCount == 0) mainView?.RefreshData(); }
        internal IList GetList()
        {
            var l = ListSource;
            if (l is IList list) return list;
            if (l is IEnumerable en) { var a = new ArrayList(); foreach (var o in en) a.Add(o); return a; }
            return new object[0];
        }
        internal PropertyDescriptorCollection GetItemProperties() => dataSource == null ? PropertyDescriptorCollection.Empty : ListHelper.ItemProperties(dataSource, dataMember);
        public void BeginUpdate() { updateCount++; Grid.SuspendLayout(); }
        public void EndUpdate() { if (updateCount > 0) updateCount--; Grid.ResumeLayout(); if (updateCount == 0) RefreshDataSource(); }
        internal bool IsUpdateLocked => updateCount > 0;
        public void RefreshDataSource() { if (updateCount == 0) mainView?.RefreshData(); }
        public void ForceInitialize() => RefreshDataSource();
        public void BeginInit() { }
        public void EndInit() => RefreshDataSource();
        public BaseView CreateView(string name)
        {
            var views = new Registrator.InfoCollection();
            RegisterAvailableViewsCore(views);
            return views.LastOrDefault(r => r.ViewName == name)?.CreateView(this) ?? new GridView(this);
        }
        protected virtual BaseView CreateDefaultView() => CreateView("GridView");
        protected virtual void RegisterAvailableViewsCore(Registrator.InfoCollection collection) => collection.Add(new Registrator.GridInfoRegistrator());
        /// <summary>
        /// Printing and print preview do nothing here, unlike DevExpress, whose GridControl builds
        /// a printable document of the grid and then shows or prints it.
        /// </summary>
        public void ShowPrintPreview() { }
        public void ShowRibbonPrintPreview() { }
        public void Print() { }
        /// <summary>
        /// Writes tab-separated plain text under the given path rather than an XLS workbook, which
        /// is what DevExpress writes.
        /// </summary>
        public void ExportToXls(string path) => ExportToCsvCore(path, "\t");
        /// <summary>
        /// Every cell is written as an inline string taken from the display text, so numbers and
        /// dates arrive as text. DevExpress's export keeps the cell values and their formats.
        /// </summary>
        public void ExportToXlsx(string path)
        {
            // The visible rows as shown, one sheet, the captions in the first row (Open XML SDK).
            if (!(mainView is ColumnView v)) return;
            var cols = v.VisibleColumnsList;
            using (var doc = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Create(path, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook))
            {
                var book = doc.AddWorkbookPart();
                book.Workbook = new DocumentFormat.OpenXml.Spreadsheet.Workbook();
                var part = book.AddNewPart<DocumentFormat.OpenXml.Packaging.WorksheetPart>();
                var data = new DocumentFormat.OpenXml.Spreadsheet.SheetData();
                part.Worksheet = new DocumentFormat.OpenXml.Spreadsheet.Worksheet(data);
                data.Append(XlsxRow(cols.Select(c => c.GetCaption())));
                for (int r = 0; r < v.RowCount; r++) data.Append(XlsxRow(cols.Select(c => v.GetRowCellDisplayText(r, c))));
                var sheets = book.Workbook.AppendChild(new DocumentFormat.OpenXml.Spreadsheet.Sheets());
                sheets.Append(new DocumentFormat.OpenXml.Spreadsheet.Sheet { Id = book.GetIdOfPart(part), SheetId = 1, Name = "Sheet1" });
                book.Workbook.Save();
            }
        }
        static DocumentFormat.OpenXml.Spreadsheet.Row XlsxRow(IEnumerable<string> texts)
        {
            var row = new DocumentFormat.OpenXml.Spreadsheet.Row();
            foreach (var t in texts)
                row.Append(new DocumentFormat.OpenXml.Spreadsheet.Cell { DataType = DocumentFormat.OpenXml.Spreadsheet.CellValues.InlineString, InlineString = new DocumentFormat.OpenXml.Spreadsheet.InlineString(new DocumentFormat.OpenXml.Spreadsheet.Text(t ?? "")) });
            return row;
        }
        public void ExportToCsv(string path) => ExportToCsvCore(path, ";");
        /// <summary>
        /// The options argument is ignored here, unlike DevExpress, which applies the export
        /// options it is given.
        /// </summary>
        public void ExportToXls(string path, object options) => ExportToXls(path);
        public void ExportToXlsx(string path, object options) => ExportToXlsx(path);
        void ExportToCsvCore(string path, string separator)
        {
            if (!(mainView is ColumnView v)) return;
            var cols = v.VisibleColumnsList;
            using (var w = new System.IO.StreamWriter(path))
            {
                w.WriteLine(string.Join(separator, cols.Select(c => c.GetCaption())));
                for (int r = 0; r < v.RowCount; r++) w.WriteLine(string.Join(separator, cols.Select(c => v.GetRowCellDisplayText(r, c))));
            }
        }
        public new bool Focus() => Grid.Focus();
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public enum FixedStyle { None, Left, Right }
    public class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool AllowFocus { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public DefaultBoolean AllowSortDefault { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean AllowGroup { get; set; } = DefaultBoolean.Default;
        public bool AllowMove { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public DefaultBoolean AllowMerge { get; set; } = DefaultBoolean.Default;
        public bool AllowShowHide { get; set; } = true;
        public bool AllowIncrementalSearch { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ShowCaption { get; set; } = true;
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool ShowInExpressionEditor { get; set; } = true;
        public bool TabStop { get; set; } = true;
    }
    public class OptionsColumnFilter
    {
        public bool AllowFilter { get; set; } = true;
        public bool AllowAutoFilter { get; set; } = true;
        public FilterPopupMode FilterPopupMode { get; set; }
        public AutoFilterCondition AutoFilterCondition { get; set; }
        public bool ImmediateUpdateAutoFilter { get; set; } = true;
    }
    public enum FilterPopupMode { Default, List, CheckedList, Date, DateSmart, DateAlt, Excel }
    public enum AutoFilterCondition { Default, Like, Equals, Contains, BeginsWith }
    public class OptionsColumnEditForm
    {
        public bool Visible { get; set; } = true;
        public int RowSpan { get; set; } = 1;
        public int ColumnSpan { get; set; } = 1;
        public bool StartNewRow { get; set; }
        public string Caption { get; set; }
        public bool UseEditorColRowSpan { get; set; } = true;
    }

    public class GridColumn : Component
    {
        bool visible;
        int visibleIndex = -1;
        int width = 75;
        string caption;
        internal ColumnView view;
        public GridColumn() { }
        public string FieldName { get; set; } = "";
        public string Caption { get => caption ?? ""; set { caption = value; view?.LayoutChanged(); } }
        public string CustomizationCaption { get; set; }
        public string Name { get; set; } = "";
        public bool Visible
        {
            get => visible;
            set { if (visible == value) return; visible = value; if (value && visibleIndex < 0) visibleIndex = view == null ? 0 : view.Columns.Count(c => c.Visible && c != this); if (!value) visibleIndex = -1; view?.LayoutChanged(); }
        }
        public int VisibleIndex
        {
            // The position among the view's visible columns, whatever number placed it there.
            get => !visible ? -1 : view != null ? view.VisibleColumnsList.IndexOf(this) : visibleIndex;
            set { visibleIndex = value; visible = value >= 0; view?.LayoutChanged(); }
        }
        internal int PlacedVisibleIndex => visibleIndex;
        public int Width { get => width; set { if (width == value) return; width = value; if (!(view is Views.Grid.GridView g && g.ResizeShownColumn(this))) view?.LayoutChanged(); } }
        public int VisibleWidth => Visible ? width : 0;
        public int MinWidth { get; set; } = 20;
        /// <summary>
        /// Not applied to the displayed column here. DevExpress keeps a column no wider than a
        /// positive MaxWidth.
        /// </summary>
        public int MaxWidth { get; set; }
        public int AbsoluteIndex => view?.Columns.IndexOf(this) ?? -1;
        public int ColumnHandle => AbsoluteIndex;
        public RepositoryItem ColumnEdit { get; set; }
        public RepositoryItem RealColumnEdit => ColumnEdit;
        public Type ColumnType => UnboundType != UnboundColumnType.Bound ? UnboundTypeToType(UnboundType) : view?.GetFieldType(FieldName) ?? typeof(object);
        public string ColumnEditName { get; set; }
        public UnboundColumnType UnboundType { get; set; }
        /// <summary>
        /// The expression is stored but never evaluated here. An unbound column gets values only
        /// from CustomUnboundColumnData handlers, whereas DevExpress computes them from
        /// UnboundExpression.
        /// </summary>
        public string UnboundExpression { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        /// <summary>
        /// Stored only: rows are never grouped here, unlike DevExpress, which groups the rows by
        /// every column with a non-negative GroupIndex.
        /// </summary>
        public int GroupIndex { get; set; } = -1;
        public ColumnGroupInterval GroupInterval { get; set; }
        public ColumnSortOrder SortOrder { get; set; }
        public int SortIndex { get; set; } = -1;
        public ColumnSortMode SortMode { get; set; }
        public ColumnFilterMode FilterMode { get; set; }
        /// <summary>
        /// Only Left has an effect here: it freezes the column. DevExpress also pins Right columns
        /// to the grid's right edge.
        /// </summary>
        public FixedStyle Fixed { get; set; }
        // The column's own filter condition; an empty one filters nothing.
        public ColumnFilterInfo FilterInfo { get; set; } = new ColumnFilterInfo();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public OptionsColumnEditForm OptionsEditForm { get; } = new OptionsColumnEditForm();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        /// <summary>
        /// Summaries are never computed here, so SummaryValue stays null and no footer shows a
        /// total, unlike DevExpress.
        /// </summary>
        public GridColumnSummaryItem SummaryItem { get; } = new GridColumnSummaryItem();
        public GridSummaryItemCollection Summary { get; } = new GridSummaryItemCollection();
        public object Tag { get; set; }
        public string ToolTip { get; set; }
        public Image Image { get; set; }
        public ColumnView View => view;
        public string GetCaption() => string.IsNullOrEmpty(caption) ? FieldName : caption;
        public string GetTextCaption() => GetCaption();
        public void BestFit() => view?.BestFitColumn(this);
        public int GetBestWidth() => view?.GetColumnBestWidth(this) ?? width;
        public override string ToString() => GetCaption();
        internal static Type UnboundTypeToType(UnboundColumnType t) =>
            t == UnboundColumnType.Integer ? typeof(int) : t == UnboundColumnType.Decimal ? typeof(decimal) : t == UnboundColumnType.DateTime ? typeof(DateTime)
            : t == UnboundColumnType.String ? typeof(string) : t == UnboundColumnType.Boolean ? typeof(bool) : typeof(object);
    }
    public class ColumnFilterInfo { }
    public class GridSummaryItemCollection : Collection<GridColumnSummaryItem>
    {
        public GridColumnSummaryItem Add(SummaryItemType type, string fieldName, string displayFormat) { var i = new GridColumnSummaryItem(type, fieldName, displayFormat); Add(i); return i; }
    }

    public class GridColumnCollection : Collection<GridColumn>
    {
        readonly ColumnView view;
        public GridColumnCollection(ColumnView view) { this.view = view; }
        public ColumnView View => view;
        public GridColumn this[string fieldName] => ColumnByFieldName(fieldName);
        public GridColumn ColumnByFieldName(string fieldName) => this.FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase));
        public GridColumn ColumnByName(string name) => this.FirstOrDefault(c => c.Name == name);
        public GridColumn AddField(string fieldName) { var c = view.CreateColumn(); c.FieldName = fieldName; Add(c); return c; }
        public GridColumn AddVisible(string fieldName) { var c = AddField(fieldName); c.Visible = true; return c; }
        public GridColumn AddVisible(string fieldName, string caption) { var c = AddVisible(fieldName); c.Caption = caption; return c; }
        public void AddRange(GridColumn[] columns) { foreach (var c in columns) Add(c); }
        public GridColumn Add() { var c = view.CreateColumn(); Add(c); return c; }
        protected override void InsertItem(int index, GridColumn item) { item.view = view; base.InsertItem(index, item); view?.LayoutChanged(); }
        protected override void RemoveItem(int index) { view?.OnColumnRemoved(this[index]); this[index].view = null; base.RemoveItem(index); view?.LayoutChanged(); }
        protected override void ClearItems() { foreach (var c in this) { view?.OnColumnRemoved(c); c.view = null; } base.ClearItems(); view?.LayoutChanged(); }
    }

    public class GridColumnSortInfo
    {
        public GridColumnSortInfo() { }
        public GridColumnSortInfo(GridColumn column, ColumnSortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        public GridColumn Column { get; set; }
        public ColumnSortOrder SortOrder { get; set; }
    }
    public class GridColumnSortInfoCollection : Collection<GridColumnSortInfo>
    {
        readonly ColumnView view;
        public GridColumnSortInfoCollection(ColumnView view) { this.view = view; }
        public void AddRange(GridColumnSortInfo[] items) { foreach (var i in items) Add(i); }
        public GridColumnSortInfo Add(GridColumn column, ColumnSortOrder order) { var i = new GridColumnSortInfo(column, order); Add(i); return i; }
        public void ClearAndAddRange(GridColumnSortInfo[] items) { Clear(); AddRange(items); }
        protected override void InsertItem(int index, GridColumnSortInfo item) { base.InsertItem(index, item); if (item.Column != null) item.Column.SortOrder = item.SortOrder; view?.RefreshData(); }
        protected override void ClearItems() { foreach (var i in this) if (i.Column != null) i.Column.SortOrder = ColumnSortOrder.None; base.ClearItems(); view?.RefreshData(); }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ShowFilterPanelMode { Default, ShowAlways, Never }
    public class ViewOptionsBase { }
    public class ColumnViewOptionsBehavior : ViewOptionsBase
    {
        public bool Editable { get; set; } = true;
        public bool ReadOnly { get; set; }
        public DefaultBoolean AllowAddRows { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean AllowDeleteRows { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean AllowFixedGroups { get; set; } = DefaultBoolean.Default;
        public bool AutoExpandAllGroups { get; set; }
        public bool AutoSelectAllInEditor { get; set; } = true;
        public CacheRowValuesMode CacheValuesOnRowUpdating { get; set; }
        public Grid.GridEditingMode EditingMode { get; set; }
        public EditorShowMode EditorShowMode { get; set; }
        public bool FocusLeaveOnTab { get; set; }
        public bool ImmediateUpdateRowPosition { get; set; } = true;
        public bool AutoPopulateColumns { get; set; } = true;
    }
    public class ColumnViewOptionsView : ViewOptionsBase
    {
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
        public bool ShowViewCaption { get; set; }
        public bool ColumnAutoWidth { get; set; } = true;
    }
    public class ColumnViewOptionsFilter : ViewOptionsBase
    {
        public bool AllowColumnMRUFilterList { get; set; } = true;
        public bool AllowFilterEditor { get; set; } = true;
        public bool AllowMRUFilterList { get; set; } = true;
        public bool AllowFilterIncrementalSearch { get; set; } = true;
        public bool AllowMultiSelectInCheckedFilterPopup { get; set; } = true;
        public int ColumnFilterPopupRowCount { get; set; } = 20;
        public int MRUFilterListCount { get; set; } = 5;
        public Columns.FilterPopupMode FilterPopupMode { get; set; }
    }
    public class ColumnViewOptionsSelection : ViewOptionsBase
    {
        public bool MultiSelect { get; set; }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool EnableAppearanceFocusedRow { get; set; } = true;
        public bool EnableAppearanceHideSelection { get; set; } = true;
        public bool UseIndicatorForSelection { get; set; } = true;
        public Grid.GridMultiSelectMode MultiSelectMode { get; set; }
    }
    public class ColumnViewOptionsFind : ViewOptionsBase
    {
        public bool AllowFindPanel { get; set; } = true;
        public bool AlwaysVisible { get; set; }
        public bool HighlightFindResults { get; set; } = true;
        public bool ShowCloseButton { get; set; } = true;
        public string FindNullPrompt { get; set; }
    }
    public class OptionsLayoutColumns
    {
        public bool AddNewColumns { get; set; } = true;
        public bool RemoveOldColumns { get; set; } = true;
        public bool StoreLayout { get; set; } = true;
        public bool StoreAppearance { get; set; }
    }
    public class OptionsLayoutGrid : ViewOptionsBase
    {
        public OptionsLayoutColumns Columns { get; } = new OptionsLayoutColumns();
        public bool StoreAllOptions { get; set; }
        public bool StoreDataSettings { get; set; } = true;
        public bool StoreVisualOptions { get; set; } = true;
        public bool StoreAppearance { get; set; }
    }

    public class RowObjectEventArgs : EventArgs
    {
        public RowObjectEventArgs(int rowHandle, object row) { RowHandle = rowHandle; Row = row; }
        public int RowHandle { get; }
        public object Row { get; }
    }
    public class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int prevFocusedRowHandle, int focusedRowHandle) { PrevFocusedRowHandle = prevFocusedRowHandle; FocusedRowHandle = focusedRowHandle; }
        public int PrevFocusedRowHandle { get; }
        public int FocusedRowHandle { get; }
    }
    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);
    public class FocusedRowObjectChangedEventArgs : EventArgs
    {
        public FocusedRowObjectChangedEventArgs(int rowHandle, object row) { FocusedRowHandle = rowHandle; Row = row; }
        public int FocusedRowHandle { get; }
        public object Row { get; }
    }
    public delegate void FocusedRowObjectChangedEventHandler(object sender, FocusedRowObjectChangedEventArgs e);
    public class FocusedColumnChangedEventArgs : EventArgs
    {
        public FocusedColumnChangedEventArgs(GridColumn prev, GridColumn focused) { PrevFocusedColumn = prev; FocusedColumn = focused; }
        public GridColumn PrevFocusedColumn { get; }
        public GridColumn FocusedColumn { get; }
    }
    public delegate void FocusedColumnChangedEventHandler(object sender, FocusedColumnChangedEventArgs e);
    public class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(int rowHandle, GridColumn column, object value) { RowHandle = rowHandle; Column = column; Value = value; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object Value { get; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);
    public class CustomColumnDataEventArgs : EventArgs
    {
        public CustomColumnDataEventArgs(GridColumn column, int listSourceRowIndex, object row, object value, bool isGet)
        { Column = column; ListSourceRowIndex = listSourceRowIndex; Row = row; Value = value; IsGetData = isGet; }
        public GridColumn Column { get; }
        public int ListSourceRowIndex { get; }
        public object Row { get; }
        public object Value { get; set; }
        public bool IsGetData { get; }
        public bool IsSetData => !IsGetData;
    }
    public delegate void CustomColumnDataEventHandler(object sender, CustomColumnDataEventArgs e);
    public class CustomColumnDisplayTextEventArgs : EventArgs
    {
        public CustomColumnDisplayTextEventArgs(int groupRowHandle, GridColumn column, object value, string displayText, int listSourceRowIndex)
        { GroupRowHandle = groupRowHandle; Column = column; Value = value; DisplayText = displayText; ListSourceRowIndex = listSourceRowIndex; }
        public GridColumn Column { get; }
        public object Value { get; }
        public string DisplayText { get; set; }
        public int ListSourceRowIndex { get; }
        public int GroupRowHandle { get; }
        public bool IsForGroupRow => GroupRowHandle < 0 && GroupRowHandle != GridControl.InvalidRowHandle;
    }
    public delegate void CustomColumnDisplayTextEventHandler(object sender, CustomColumnDisplayTextEventArgs e);
    public class CustomColumnSortEventArgs : EventArgs
    {
        public CustomColumnSortEventArgs(GridColumn column, object v1, object v2, ColumnSortOrder order, int i1, int i2, object row1, object row2)
        { Column = column; Value1 = v1; Value2 = v2; SortOrder = order; ListSourceRowIndex1 = i1; ListSourceRowIndex2 = i2; RowObject1 = row1; RowObject2 = row2; }
        public GridColumn Column { get; }
        public object Value1 { get; }
        public object Value2 { get; }
        public ColumnSortOrder SortOrder { get; }
        public int ListSourceRowIndex1 { get; }
        public int ListSourceRowIndex2 { get; }
        public object RowObject1 { get; }
        public object RowObject2 { get; }
        public int Result { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void CustomColumnSortEventHandler(object sender, CustomColumnSortEventArgs e);
    public class CustomDrawEventArgs : EventArgs
    {
        public CustomDrawEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance) { Cache = cache; Bounds = bounds; Appearance = appearance; }
        public GraphicsCache Cache { get; }
        public Graphics Graphics => Cache.Graphics;
        public Rectangle Bounds { get; }
        public AppearanceObject Appearance { get; }
        public bool Handled { get; set; }
        /// <summary>
        /// Draws nothing here, unlike DevExpress, which paints the element's default look when a
        /// custom-draw handler calls it.
        /// </summary>
        public void DefaultDraw() { }
    }
    public delegate void CustomDrawEventHandler(object sender, CustomDrawEventArgs e);
    public class RowCellCustomDrawEventArgs : CustomDrawEventArgs
    {
        public RowCellCustomDrawEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, int rowHandle, GridColumn column, object cellValue, string displayText)
            : base(cache, bounds, appearance) { RowHandle = rowHandle; Column = column; CellValue = cellValue; DisplayText = displayText; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public string DisplayText { get; set; }
        public object Cell { get; internal set; }
    }
    public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);
    public class RowFilterEventArgs : EventArgs
    {
        public RowFilterEventArgs(int listSourceRow) { ListSourceRow = listSourceRow; Visible = true; }
        public int ListSourceRow { get; }
        public bool Visible { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void RowFilterEventHandler(object sender, RowFilterEventArgs e);
    public class SelectionChangedEventArgs : EventArgs
    {
        public SelectionChangedEventArgs() { }
        public SelectionChangedEventArgs(CollectionChangeAction action, int controllerRow) { Action = action; ControllerRow = controllerRow; }
        public CollectionChangeAction Action { get; }
        public int ControllerRow { get; }
    }
    public delegate void SelectionChangedEventHandler(object sender, SelectionChangedEventArgs e);

    public abstract class BaseView : Component, ISupportInitialize
    {
        GridControl grid;
        int updateCount;
        public GridControl GridControl { get => grid; set => SetGridControl(value); }
        internal virtual void SetGridControl(GridControl g) { grid = g; }
        public string Name { get; set; } = "";
        public string ViewCaption { get; set; }
        public object Tag { get; set; }
        public BorderStyles BorderStyle { get; set; }
        public string LevelName => Name;
        public bool IsLoading => false;
        public virtual int RowCount => 0;
        public virtual object DataSource => grid?.DataSource;
        public object GetViewInfo() => GetViewInfoCore();
        protected virtual object GetViewInfoCore() => null;
        public bool IsDetailView => false;
        public object GetRow(int rowHandle) => (this as ColumnView)?.GetRow(rowHandle);
        protected virtual string ViewName => GetType().Name;
        protected virtual int CheckRowHandle(int currentRowHandle, int newRowHandle) => newRowHandle;
        protected virtual void OnEnter() { }
        public BaseView ParentView => null;
        public Rectangle CustomizationFormBounds { get; set; }
        public event EventHandler Click;
        public event EventHandler DoubleClick;
        public event MouseEventHandler MouseDown;
        public event MouseEventHandler MouseUp;
        public event MouseEventHandler MouseMove;
        public event EventHandler MouseLeave;
        public event KeyEventHandler KeyDown;
        public event KeyEventHandler KeyUp;
        public event KeyPressEventHandler KeyPress;
        public event EventHandler DataSourceChanged;
        public event EventHandler Layout;
        internal void RaiseClick(EventArgs e) => Click?.Invoke(this, e);
        internal void RaiseDoubleClick(EventArgs e) => DoubleClick?.Invoke(this, e);
        internal void RaiseMouseDown(MouseEventArgs e) => MouseDown?.Invoke(this, e);
        internal void RaiseMouseUp(MouseEventArgs e) => MouseUp?.Invoke(this, e);
        internal void RaiseMouseMove(MouseEventArgs e) => MouseMove?.Invoke(this, e);
        internal void RaiseMouseLeave(EventArgs e) => MouseLeave?.Invoke(this, e);
        internal void RaiseKeyDown(KeyEventArgs e) => KeyDown?.Invoke(this, e);
        internal void RaiseKeyUp(KeyEventArgs e) => KeyUp?.Invoke(this, e);
        internal void RaiseKeyPress(KeyPressEventArgs e) => KeyPress?.Invoke(this, e);
        protected void RaiseDataSourceChanged() => DataSourceChanged?.Invoke(this, EventArgs.Empty);
        protected bool IsLocked => updateCount > 0;
        public void BeginUpdate() => updateCount++;
        public void EndUpdate() { if (updateCount > 0) updateCount--; if (updateCount == 0) RefreshData(); }
        public void BeginDataUpdate() => BeginUpdate();
        public void EndDataUpdate() => EndUpdate();
        public void BeginSort() => BeginUpdate();
        public void EndSort() => EndUpdate();
        public void BeginInit() => BeginUpdate();
        public void EndInit() => EndUpdate();
        public void CancelUpdate() { if (updateCount > 0) updateCount--; }
        public abstract void RefreshData();
        public virtual void LayoutChanged() { Layout?.Invoke(this, EventArgs.Empty); }
        public void Invalidate() => grid?.Grid.Invalidate();
        public void Refresh() => grid?.Grid.Refresh();
        public bool Focus() => grid?.Focus() ?? false;
        public bool IsFocusedView => grid?.ContainsFocus ?? false;
        public virtual void PopulateColumns() { }
        /// <summary>
        /// Saving and restoring the layout (XML, stream or registry) do nothing here. DevExpress
        /// writes and reads the columns, sorting and other view settings.
        /// </summary>
        public void SaveLayoutToXml(string path) { }
        public void RestoreLayoutFromXml(string path) { }
        public void SaveLayoutToStream(System.IO.Stream stream) { }
        public void RestoreLayoutFromStream(System.IO.Stream stream) { }
        public void SaveLayoutToRegistry(string path) { }
        public void RestoreLayoutFromRegistry(string path) { }
        /// <summary>
        /// As on the GridControl, print preview and printing do nothing here.
        /// </summary>
        public void ShowPrintPreview() { }
        public void Print() { }
        public void ExportToXls(string path) => grid?.ExportToXls(path);
        public void ExportToXlsx(string path) => grid?.ExportToXlsx(path);
        public void ExportToCsv(string path) => grid?.ExportToCsv(path);
    }

    public class ColumnView : BaseView
    {
        IList list = new object[0];
        PropertyDescriptorCollection props = PropertyDescriptorCollection.Empty;
        protected List<int> rows = new List<int>();
        int focusedRowHandle = GridControl.InvalidRowHandle;
        GridColumn focusedColumn;
        readonly HashSet<int> selected = new HashSet<int>();
        string activeFilterString = "";

        public ColumnView() { Columns = new GridColumnCollection(this); SortInfo = new GridColumnSortInfoCollection(this); }
        public ColumnView(GridControl grid) : this() { SetGridControl(grid); }
        public GridColumnCollection Columns { get; }
        public GridColumnSortInfoCollection SortInfo { get; }
        public ColumnViewOptionsBehavior OptionsBehavior { get; } = new ColumnViewOptionsBehavior();
        public ColumnViewOptionsFilter OptionsFilter { get; } = new ColumnViewOptionsFilter();
        public ColumnViewOptionsFind OptionsFind { get; } = new ColumnViewOptionsFind();
        public OptionsLayoutGrid OptionsLayout { get; } = new OptionsLayoutGrid();
        public ColumnViewOptionsSelection OptionsSelection => OptionsSelectionCore;
        protected virtual ColumnViewOptionsSelection OptionsSelectionCore { get; } = new ColumnViewOptionsSelection();
        public ColumnViewOptionsView OptionsView => OptionsViewCore;
        protected virtual ColumnViewOptionsView OptionsViewCore { get; } = new ColumnViewOptionsView();
        public int SortedColumnsCount => Columns.Count(c => c.SortOrder != ColumnSortOrder.None);
        /// <summary>
        /// The string is stored and triggers a refresh, but rows are not filtered by it here.
        /// DevExpress parses it as criteria and hides the rows that fail them; in this code only
        /// CustomRowFilter hides rows.
        /// </summary>
        public string ActiveFilterString { get => activeFilterString; set { activeFilterString = value ?? ""; RefreshData(); } }
        public bool ActiveFilterEnabled { get; set; } = true;
        public object ActiveFilter => activeFilterString;
        /// <summary>
        /// Stored only: find text filters no rows here, unlike DevExpress's find panel, which shows
        /// only the rows that match it.
        /// </summary>
        public string FindFilterText { get; set; }
        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event FocusedRowObjectChangedEventHandler FocusedRowObjectChanged;
        public event FocusedColumnChangedEventHandler FocusedColumnChanged;
        public event CellValueChangedEventHandler CellValueChanged;
        public event CellValueChangedEventHandler CellValueChanging;
        public event CustomColumnDataEventHandler CustomUnboundColumnData;
        public event CustomColumnDisplayTextEventHandler CustomColumnDisplayText;
        public event CustomColumnSortEventHandler CustomColumnSort;
        public event RowFilterEventHandler CustomRowFilter;
        public event CancelEventHandler ShowingEditor;
        public event EventHandler ShownEditor;
        public event EventHandler HiddenEditor;
        public event BaseContainerValidateEditorEventHandler ValidatingEditor;
        public event EventHandler RowCountChanged;
        public event SelectionChangedEventHandler SelectionChanged;
        public event EventHandler ColumnFilterChanged;

        internal override void SetGridControl(GridControl g) { base.SetGridControl(g); }
        public virtual GridColumn CreateColumn() => new GridColumn();
        internal Type GetFieldType(string fieldName) => props.Find(fieldName ?? "", true)?.PropertyType;
        internal List<GridColumn> VisibleColumnsList => Columns.Where(c => c.Visible).OrderBy(c => c.PlacedVisibleIndex).ThenBy(c => c.AbsoluteIndex).ToList();
        public IList<GridColumn> VisibleColumns => VisibleColumnsList;

        public override void PopulateColumns()
        {
            Columns.Clear();
            int i = 0;
            foreach (PropertyDescriptor p in (GridControl != null ? GridControl.GetItemProperties() : props))
            {
                // A collection or a reference to an item of its own kind makes no column, as in DevExpress.
                if (!p.IsBrowsable || p.PropertyType != typeof(string) && p.PropertyType != typeof(byte[]) && typeof(IEnumerable).IsAssignableFrom(p.PropertyType) || p.PropertyType != typeof(object) && p.PropertyType.IsAssignableFrom(p.ComponentType)) continue;
                var c = CreateColumn(); c.FieldName = p.Name; c.Caption = p.DisplayName; c.Name = "col" + p.Name;
                Columns.Add(c); c.VisibleIndex = i++;
            }
        }
        public void PopulateColumns(object dataSource) => PopulateColumns();

        public override void RefreshData()
        {
            if (IsLocked || GridControl == null || GridControl.IsUpdateLocked) return;
            var oldCount = rows.Count;
            list = GridControl.GetList();
            props = GridControl.GetItemProperties();
            if (Columns.Count == 0 && OptionsBehavior.AutoPopulateColumns && props.Count > 0 && GridControl.DataSource != null) PopulateColumns();
            rows = new List<int>();
            for (int i = 0; i < list.Count; i++)
            {
                if (CustomRowFilter != null)
                {
                    var e = new RowFilterEventArgs(i);
                    CustomRowFilter(this, e);
                    if (e.Handled && !e.Visible) continue;
                }
                rows.Add(i);
            }
            var sorted = Columns.Where(c => c.SortOrder != ColumnSortOrder.None).OrderBy(c => c.SortIndex).ToList();
            if (sorted.Count > 0) rows = SortRows(rows, sorted);
            OnDataRefreshed();
            if (oldCount != rows.Count) RowCountChanged?.Invoke(this, EventArgs.Empty);
            int f = focusedRowHandle;
            if (rows.Count == 0) SetFocusedRowHandle(GridControl.InvalidRowHandle);
            else if (f < 0 || f >= rows.Count) SetFocusedRowHandle(f >= rows.Count ? rows.Count - 1 : 0);
            else SyncFocus();
        }
        List<int> SortRows(List<int> src, List<GridColumn> sorted)
        {
            var arr = src.ToArray();
            Comparison<int> cmp = (a, b) =>
            {
                foreach (var c in sorted)
                {
                    object va = GetListSourceRowCellValue(a, c), vb = GetListSourceRowCellValue(b, c);
                    int r;
                    if (c.SortMode == ColumnSortMode.Custom && CustomColumnSort != null)
                    {
                        var e = new CustomColumnSortEventArgs(c, va, vb, c.SortOrder, a, b, list[a], list[b]);
                        CustomColumnSort(this, e);
                        r = e.Handled ? e.Result : Compare(va, vb);
                    }
                    else if (c.SortMode == ColumnSortMode.DisplayText) r = string.Compare(GetDisplayText(c, va, a), GetDisplayText(c, vb, b), StringComparison.CurrentCulture);
                    else r = Compare(va, vb);
                    if (c.SortOrder == ColumnSortOrder.Descending) r = -r;
                    if (r != 0) return r;
                }
                return a.CompareTo(b);
            };
            var l = arr.ToList(); l.Sort(cmp); return l;
        }
        static int Compare(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull ? 0 : -1;
            if (b == null || b is DBNull) return 1;
            try { return Comparer.Default.Compare(a, b); } catch (ArgumentException) { return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture); }
        }
        protected virtual void OnDataRefreshed() { }
        protected virtual void SyncFocus() { }

        public override int RowCount => rows.Count;
        public int DataRowCount => rows.Count;
        // The list the view shows, as DevExpress gives it: a DataTable's default view, not the table.
        public override object DataSource => GridControl?.ListSource;
        public bool IsValidRowHandle(int rowHandle) => rowHandle >= 0 && rowHandle < rows.Count;
        public bool IsDataRow(int rowHandle) => IsValidRowHandle(rowHandle);
        public bool IsNewItemRow(int rowHandle) => rowHandle == GridControl.NewItemRowHandle;
        public bool IsGroupRow(int rowHandle) => rowHandle < 0 && rowHandle != GridControl.InvalidRowHandle && rowHandle != GridControl.NewItemRowHandle && rowHandle != GridControl.AutoFilterRowHandle;
        public int GetDataSourceRowIndex(int rowHandle) => IsValidRowHandle(rowHandle) ? rows[rowHandle] : -1;
        public int GetRowHandle(int dataSourceIndex) { int i = rows.IndexOf(dataSourceIndex); return i < 0 ? GridControl.InvalidRowHandle : i; }
        public int GetVisibleRowHandle(int rowVisibleIndex) => IsValidRowHandle(rowVisibleIndex) ? rowVisibleIndex : GridControl.InvalidRowHandle;
        public int GetVisibleIndex(int rowHandle) => IsValidRowHandle(rowHandle) ? rowHandle : -1;
        // A row the list dropped while the grid's painting was locked (BeginUpdate) is gone, as DevExpress's data follows the list then too.
        public object GetRow(int rowHandle) => IsValidRowHandle(rowHandle) && rows[rowHandle] < list.Count ? list[rows[rowHandle]] : null;
        public DataRow GetDataRow(int rowHandle) => (GetRow(rowHandle) as DataRowView)?.Row ?? GetRow(rowHandle) as DataRow;
        public object GetFocusedRow() => GetRow(focusedRowHandle);
        public DataRow GetFocusedDataRow() => GetDataRow(focusedRowHandle);
        public int GetFocusedDataSourceRowIndex() => GetDataSourceRowIndex(focusedRowHandle);
        public object GetListSourceRowCellValue(int listSourceRowIndex, string fieldName) => GetListSourceRowCellValue(listSourceRowIndex, Columns.ColumnByFieldName(fieldName), fieldName);
        public object GetListSourceRowCellValue(int listSourceRowIndex, GridColumn column) => GetListSourceRowCellValue(listSourceRowIndex, column, column?.FieldName);
        object GetListSourceRowCellValue(int index, GridColumn column, string fieldName)
        {
            if (index < 0 || index >= list.Count) return null;
            var row = list[index];
            if (column != null && column.UnboundType != UnboundColumnType.Bound)
            {
                var e = new CustomColumnDataEventArgs(column, index, row, null, true);
                CustomUnboundColumnData?.Invoke(this, e);
                return e.Value;
            }
            var p = props.Find(fieldName ?? "", true) ?? (row == null ? null : TypeDescriptor.GetProperties(row).Find(fieldName ?? "", true));
            return p?.GetValue(row);
        }
        public object GetRowCellValue(int rowHandle, GridColumn column) => IsValidRowHandle(rowHandle) ? GetListSourceRowCellValue(rows[rowHandle], column) : null;
        public object GetRowCellValue(int rowHandle, string fieldName) => IsValidRowHandle(rowHandle) ? GetListSourceRowCellValue(rows[rowHandle], fieldName) : null;
        public object GetFocusedRowCellValue(GridColumn column) => GetRowCellValue(focusedRowHandle, column);
        public object GetFocusedRowCellValue(string fieldName) => GetRowCellValue(focusedRowHandle, fieldName);
        public string GetRowCellDisplayText(int rowHandle, GridColumn column) => column == null ? "" : GetDisplayText(column, GetRowCellValue(rowHandle, column), GetDataSourceRowIndex(rowHandle));
        public string GetRowCellDisplayText(int rowHandle, string fieldName) => GetRowCellDisplayText(rowHandle, Columns.ColumnByFieldName(fieldName));
        public string GetFocusedRowCellDisplayText(GridColumn column) => GetRowCellDisplayText(focusedRowHandle, column);
        public string GetFocusedRowCellDisplayText(string fieldName) => GetRowCellDisplayText(focusedRowHandle, fieldName);
        public string GetFocusedDisplayText() => GetRowCellDisplayText(focusedRowHandle, FocusedColumn);
        internal string GetDisplayText(GridColumn column, object value, int listSourceRowIndex)
        {
            string text;
            if (column.ColumnEdit != null && !(column.ColumnEdit is RepositoryItemTextEdit && column.ColumnEdit.DisplayFormat.IsEmpty && !column.DisplayFormat.IsEmpty))
                text = column.ColumnEdit is RepositoryItemCheckEdit ? Convert.ToString(value) : column.ColumnEdit.GetDisplayText(value);
            else text = column.DisplayFormat.GetDisplayText(value);
            if (CustomColumnDisplayText != null)
            {
                var e = new CustomColumnDisplayTextEventArgs(GridControl.InvalidRowHandle, column, value, text, listSourceRowIndex);
                CustomColumnDisplayText(this, e);
                text = e.DisplayText;
            }
            return text;
        }
        public void SetRowCellValue(int rowHandle, GridColumn column, object value)
        {
            if (!IsValidRowHandle(rowHandle) || column == null) return;
            int index = rows[rowHandle];
            CellValueChanging?.Invoke(this, new CellValueChangedEventArgs(rowHandle, column, value));
            if (column.UnboundType != UnboundColumnType.Bound)
                CustomUnboundColumnData?.Invoke(this, new CustomColumnDataEventArgs(column, index, list[index], value, false));
            else
            {
                var p = props.Find(column.FieldName ?? "", true);
                if (p == null || p.IsReadOnly) return;
                object v = value;
                var t = Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType;
                if (v != null && !(v is DBNull) && !t.IsInstanceOfType(v) && t != typeof(object))
                {
                    try { v = Convert.ChangeType(v, t, CultureInfo.CurrentCulture); } catch (Exception) { return; }
                }
                if (v == null && list[index] is DataRowView) v = DBNull.Value;
                p.SetValue(list[index], v);
            }
            CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(rowHandle, column, value));
            InvalidateRow(rowHandle);
        }
        public void SetRowCellValue(int rowHandle, string fieldName, object value) => SetRowCellValue(rowHandle, Columns.ColumnByFieldName(fieldName), value);
        public void SetFocusedRowCellValue(GridColumn column, object value) => SetRowCellValue(focusedRowHandle, column, value);
        public void SetFocusedRowCellValue(string fieldName, object value) => SetRowCellValue(focusedRowHandle, fieldName, value);
        public object FocusedValue => GetRowCellValue(focusedRowHandle, FocusedColumn);

        public virtual int FocusedRowHandle { get => focusedRowHandle; set => SetFocusedRowHandle(value); }
        protected void SetFocusedRowHandle(int value)
        {
            if (value != GridControl.InvalidRowHandle && !IsValidRowHandle(value)) value = rows.Count == 0 ? GridControl.InvalidRowHandle : Math.Max(0, Math.Min(rows.Count - 1, value));
            if (value == focusedRowHandle) { SyncFocus(); return; }
            int prev = focusedRowHandle;
            focusedRowHandle = value;
            if (!OptionsSelectionMulti) { selected.Clear(); if (value >= 0) selected.Add(value); }
            SyncFocus();
            FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev, value));
            FocusedRowObjectChanged?.Invoke(this, new FocusedRowObjectChangedEventArgs(value, GetRow(value)));
        }
        protected virtual bool OptionsSelectionMulti => false;
        public GridColumn FocusedColumn
        {
            // Without a focused column of its own the view focuses its first visible column.
            get => focusedColumn != null && Columns.Contains(focusedColumn) ? focusedColumn : Columns.FirstOrDefault(c => c.Visible);
            set { if (focusedColumn == value) return; var prev = focusedColumn; focusedColumn = value; SyncFocus(); FocusedColumnChanged?.Invoke(this, new FocusedColumnChangedEventArgs(prev, value)); }
        }
        // A view whose focused column is removed focuses its first visible column once there is one, and says so.
        bool focusedColumnRemoved;
        internal void OnColumnRemoved(GridColumn column) { if (column == focusedColumn) { focusedColumn = null; focusedColumnRemoved = true; } }
        public override void LayoutChanged() { base.LayoutChanged(); if (focusedColumnRemoved && FocusedColumn != null) { focusedColumnRemoved = false; FocusedColumn = FocusedColumn; } }
        internal void SetFocusedColumnFromGrid(GridColumn value)
        {
            if (focusedColumn == value) return;
            var prev = focusedColumn; focusedColumn = value;
            FocusedColumnChanged?.Invoke(this, new FocusedColumnChangedEventArgs(prev, value));
        }
        internal void SetFocusedRowFromGrid(int value)
        {
            if (value == focusedRowHandle) return;
            int prev = focusedRowHandle; focusedRowHandle = value;
            FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev, value));
            FocusedRowObjectChanged?.Invoke(this, new FocusedRowObjectChangedEventArgs(value, GetRow(value)));
        }
        public int TopRowIndex { get; set; }
        public void MoveFirst() => FocusedRowHandle = 0;
        public void MoveLast() => FocusedRowHandle = rows.Count - 1;
        public void MoveNext() => FocusedRowHandle = focusedRowHandle + 1;
        public void MovePrev() => FocusedRowHandle = Math.Max(0, focusedRowHandle - 1);
        public void MoveBy(int delta) => FocusedRowHandle = focusedRowHandle + delta;
        public virtual void MakeRowVisible(int rowHandle) { }
        public void MakeRowVisible(int rowHandle, bool invalidate) => MakeRowVisible(rowHandle);
        public int LocateByValue(string fieldName, object value)
        {
            for (int h = 0; h < rows.Count; h++) if (Equals(GetRowCellValue(h, fieldName), value)) return h;
            return GridControl.InvalidRowHandle;
        }
        public int LocateByValue(int startRowHandle, GridColumn column, object value)
        {
            for (int h = Math.Max(0, startRowHandle); h < rows.Count; h++) if (Equals(GetRowCellValue(h, column), value)) return h;
            return GridControl.InvalidRowHandle;
        }
        public int LocateByDisplayText(int startRowHandle, GridColumn column, string text)
        {
            for (int h = Math.Max(0, startRowHandle); h < rows.Count; h++) if (GetRowCellDisplayText(h, column) == text) return h;
            return GridControl.InvalidRowHandle;
        }
        public int FindRow(object row) { for (int h = 0; h < rows.Count; h++) if (Equals(list[rows[h]], row)) return h; return GridControl.InvalidRowHandle; }

        public int[] GetSelectedRows() => selected.Where(IsValidRowHandle).OrderBy(h => h).ToArray();
        public int SelectedRowsCount => GetSelectedRows().Length;
        public bool IsRowSelected(int rowHandle) => selected.Contains(rowHandle);
        public void SelectRow(int rowHandle) { if (selected.Add(rowHandle)) RaiseSelectionChanged(); }
        public void UnselectRow(int rowHandle) { if (selected.Remove(rowHandle)) RaiseSelectionChanged(); }
        public void ClearSelection() { selected.Clear(); RaiseSelectionChanged(); }
        public void SelectAll() { for (int h = 0; h < rows.Count; h++) selected.Add(h); RaiseSelectionChanged(); }
        public void SelectRange(int start, int end) { for (int h = Math.Min(start, end); h <= Math.Max(start, end); h++) selected.Add(h); RaiseSelectionChanged(); }
        internal void SetSelectionFromGrid(IEnumerable<int> handles) { selected.Clear(); foreach (var h in handles) selected.Add(h); }
        internal virtual void RaiseSelectionChanged() => SelectionChanged?.Invoke(this, new SelectionChangedEventArgs(CollectionChangeAction.Refresh, GridControl.InvalidRowHandle));

        public void ClearColumnsFilter() { activeFilterString = ""; RefreshData(); ColumnFilterChanged?.Invoke(this, EventArgs.Empty); }
        public void ClearSorting() { foreach (var c in Columns) c.SortOrder = ColumnSortOrder.None; SortInfo.Clear(); }
        public void ClearFindFilter() => FindFilterText = "";
        public void ApplyFindFilter(string text) => FindFilterText = text;
        internal bool RaiseShowingEditor() { var e = new CancelEventArgs(); ShowingEditor?.Invoke(this, e); return !e.Cancel; }
        internal void RaiseShownEditor() => ShownEditor?.Invoke(this, EventArgs.Empty);
        internal void RaiseHiddenEditor() => HiddenEditor?.Invoke(this, EventArgs.Empty);
        internal BaseContainerValidateEditorEventArgs RaiseValidatingEditor(object value) { var e = new BaseContainerValidateEditorEventArgs(value); ValidatingEditor?.Invoke(this, e); return e; }
        public virtual void InvalidateRow(int rowHandle) { }
        public void InvalidateRowCell(int rowHandle, GridColumn column) => InvalidateRow(rowHandle);
        public void RefreshRow(int rowHandle) => InvalidateRow(rowHandle);
        public void RefreshRowCell(int rowHandle, GridColumn column) => InvalidateRow(rowHandle);
        public virtual void ShowEditor() { }
        public virtual void CloseEditor() { }
        public virtual bool PostEditor() => true;
        public virtual bool UpdateCurrentRow() => true;
        public void HideEditor() => CloseEditor();
        /// <summary>
        /// Does nothing here, unlike DevExpress, which reverts the focused row's uncommitted edits.
        /// </summary>
        public void CancelUpdateCurrentRow() { }
        public void DeleteRow(int rowHandle)
        {
            if (!IsValidRowHandle(rowHandle)) return;
            var row = list[rows[rowHandle]];
            if (row is DataRowView drv) drv.Delete();
            else if (!list.IsFixedSize && !list.IsReadOnly) list.RemoveAt(rows[rowHandle]);
            RefreshData();
        }
        public void DeleteSelectedRows() { foreach (var h in GetSelectedRows().OrderByDescending(h => h)) DeleteRow(h); }
        /// <summary>
        /// This code adds the item through the list and focuses the last row. DevExpress instead
        /// focuses the new item row (NewItemRowHandle) while the new record is being edited.
        /// </summary>
        public void AddNewRow()
        {
            if (list is IBindingList bl && bl.AllowNew) bl.AddNew();
            RefreshData();
            FocusedRowHandle = rows.Count - 1;
        }
        internal virtual void BestFitColumn(GridColumn column) { }
        internal virtual int GetColumnBestWidth(GridColumn column) => column.Width;
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum DrawFocusRectStyle { None, CellFocus, RowFocus, RowFullFocus }
    public enum GroupFooterShowMode { Hidden, VisibleIfExpanded, VisibleAlways }
    public enum GridMultiSelectMode { RowSelect, CellSelect, CheckBoxRowSelect }
    public enum GridEditingMode { Default, Inplace, EditForm, EditFormInplace, EditFormInplaceHideCurrentRow }
    public enum GridBestFitMode { Default, Fast, Full }
    public enum RowVisibleState { Hidden, Visible, Partially }
    public enum GridMenuType { User, Summary, Column, Group, Row }
    public enum NewItemRowPosition { None, Top, Bottom }

    public class GridViewAppearances
    {
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionRow { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
        public AppearanceObject OddRow { get; } = new AppearanceObject();
        public AppearanceObject GroupRow { get; } = new AppearanceObject();
        public AppearanceObject GroupPanel { get; } = new AppearanceObject();
        public AppearanceObject FooterPanel { get; } = new AppearanceObject();
        public AppearanceObject GroupFooter { get; } = new AppearanceObject();
        public AppearanceObject FixedLine { get; } = new AppearanceObject();
        public AppearanceObject HorzLine { get; } = new AppearanceObject();
        public AppearanceObject VertLine { get; } = new AppearanceObject();
        public AppearanceObject Preview { get; } = new AppearanceObject();
        public AppearanceObject TopNewRow { get; } = new AppearanceObject();
        public AppearanceObject ViewCaption { get; } = new AppearanceObject();
        public AppearanceObject BandPanel { get; } = new AppearanceObject();
        public AppearanceObject BandPanelBackground { get; } = new AppearanceObject();
        public AppearanceObject ColumnFilterButton { get; } = new AppearanceObject();
        public AppearanceObject DetailTip { get; } = new AppearanceObject();
    }
    /// <summary>
    /// Of these options, only ShowIndicator, ShowColumnHeaders, ColumnAutoWidth and RowAutoHeight
    /// change the grid here. The group panel, footer, auto-filter row, preview, even and odd row
    /// colouring and the rest are stored but never shown, unlike DevExpress.
    /// </summary>
    public class GridOptionsView : ColumnViewOptionsView
    {
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
        public bool ShowColumnHeaders { get; set; } = true;
        public DefaultBoolean ShowVerticalLines { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean ShowHorizontalLines { get; set; } = DefaultBoolean.Default;
        public bool RowAutoHeight { get; set; }
        public bool ShowFooter { get; set; }
        public bool ShowDetailButtons { get; set; } = true;
        public bool ShowGroupExpandCollapseButtons { get; set; } = true;
        public bool ShowGroupedColumns { get; set; }
        public bool ShowChildrenInGroupPanel { get; set; }
        public bool EnableAppearanceEvenRow { get; set; }
        public bool EnableAppearanceOddRow { get; set; }
        public GroupFooterShowMode GroupFooterShowMode { get; set; }
        public GridBestFitMode BestFitMode { get; set; }
        public DefaultBoolean BestFitUseErrorInfo { get; set; } = DefaultBoolean.Default;
        public FilterButtonShowMode HeaderFilterButtonShowMode { get; set; }
        public bool ShowAutoFilterRow { get; set; }
        public bool ShowPreview { get; set; }
        public NewItemRowPosition NewItemRowPosition { get; set; }
        public bool AllowCellMerge { get; set; }
        public bool ShowBands { get; set; } = true;
        public DefaultBoolean ColumnHeaderAutoHeight { get; set; } = DefaultBoolean.Default;
        public bool AllowHtmlDrawHeaders { get; set; }
    }
    public class GridOptionsCustomization : ViewOptionsBase
    {
        public bool AllowColumnMoving { get; set; } = true;
        public bool AllowColumnResizing { get; set; } = true;
        public bool AllowFilter { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowQuickHideColumns { get; set; } = true;
        public DefaultBoolean AllowMergedGrouping { get; set; } = DefaultBoolean.Default;
        public bool AllowRowSizing { get; set; }
        public bool AllowBandMoving { get; set; } = true;
        public bool AllowBandResizing { get; set; } = true;
        public bool AllowChangeBandParent { get; set; }
        public bool AllowChangeColumnParent { get; set; }
        public bool ShowBandsInCustomizationForm { get; set; } = true;
    }
    public class GridOptionsMenu : ViewOptionsBase
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
        public bool EnableGroupPanelMenu { get; set; } = true;
        public bool EnableGroupRowMenu { get; set; }
        public bool ShowAutoFilterRowItem { get; set; } = true;
        public bool ShowDateTimeGroupIntervalItems { get; set; } = true;
        public bool ShowGroupSortSummaryItems { get; set; } = true;
        public DefaultBoolean ShowAddNewSummaryItem { get; set; } = DefaultBoolean.Default;
        public bool ShowSplitItem { get; set; } = true;
    }
    public class GridOptionsHint : ViewOptionsBase
    {
        public bool ShowCellHints { get; set; } = true;
        public bool ShowColumnHeaderHints { get; set; } = true;
        public bool ShowFooterHints { get; set; } = true;
        public bool ShowBandHeaderHints { get; set; } = true;
    }
    public class GridOptionsNavigation : ViewOptionsBase
    {
        public bool AutoMoveRowFocus { get; set; }
        public bool UseOfficePageNavigation { get; set; } = true;
        public bool UseTabKey { get; set; } = true;
        public bool AutoFocusNewRow { get; set; }
        public bool EnterMoveNextColumn { get; set; }
    }
    public class GridOptionsDetail : ViewOptionsBase
    {
        public bool AllowZoomDetail { get; set; } = true;
        public bool EnableMasterViewMode { get; set; } = true;
        public bool ShowDetailTabs { get; set; } = true;
        public bool SmartDetailExpand { get; set; } = true;
        public bool AllowExpandEmptyDetails { get; set; }
    }
    public class GridOptionsEditForm : ViewOptionsBase
    {
        public int PopupEditFormWidth { get; set; } = 600;
        public int EditFormColumnCount { get; set; } = 3;
        public DefaultBoolean ShowOnDoubleClick { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean ShowOnEnterKey { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean ShowOnF2Key { get; set; } = DefaultBoolean.Default;
        public string FormCaptionFormat { get; set; }
        public EditFormModifiedAction ActionOnModifiedRowChange { get; set; }
    }
    public enum EditFormModifiedAction { Default, Save, Cancel, Nothing }
    public class GridOptionsSelection : ColumnViewOptionsSelection { }
    public class GridOptionsClipboard : ViewOptionsBase
    {
        public DefaultBoolean AllowCopy { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean CopyColumnHeaders { get; set; } = DefaultBoolean.Default;
        internal DataGridViewClipboardCopyMode CopyMode => AllowCopy == DefaultBoolean.False ? DataGridViewClipboardCopyMode.Disable
            : CopyColumnHeaders == DefaultBoolean.False ? DataGridViewClipboardCopyMode.EnableWithoutHeaderText : DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText;
    }
    public class GridOptionsPrint : ViewOptionsBase
    {
        public bool AutoWidth { get; set; } = true;
        public bool UsePrintStyles { get; set; }
        public bool PrintHeader { get; set; } = true;
        public bool PrintHorzLines { get; set; } = true;
        public bool PrintVertLines { get; set; } = true;
        public bool EnableAppearanceEvenRow { get; set; }
        public bool PrintGroupFooter { get; set; } = true;
    }

    public class RowCellStyleEventArgs : EventArgs
    {
        public RowCellStyleEventArgs(int rowHandle, GridColumn column, object cellValue, AppearanceObject appearance) { RowHandle = rowHandle; Column = column; CellValue = cellValue; Appearance = appearance; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public AppearanceObject Appearance { get; }
        /// <summary>
        /// The view never sets this here, so handlers always see Default. DevExpress fills it with
        /// the cell's focused and selected state.
        /// </summary>
        public GridRowCellState State { get; set; }
    }
    [Flags] public enum GridRowCellState { Default = 0, Focused = 1, Selected = 2, FocusedCell = 4, GridFocused = 8, Dirty = 16, FocusedAndGridFocused = 9, Even = 32, Odd = 64 }
    public delegate void RowCellStyleEventHandler(object sender, RowCellStyleEventArgs e);
    public class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle, AppearanceObject appearance) { RowHandle = rowHandle; Appearance = appearance; }
        public int RowHandle { get; }
        public AppearanceObject Appearance { get; }
        /// <summary>
        /// Not read here: the row appearance is always applied first, and RowCellStyle can then
        /// override it. DevExpress lets a high-priority row appearance win over cell appearances.
        /// </summary>
        public bool HighPriority { get; set; }
        /// <summary>
        /// As with RowCellStyle, this is never set by the view, so it stays Default.
        /// </summary>
        public GridRowCellState State { get; set; }
    }
    public delegate void RowStyleEventHandler(object sender, RowStyleEventArgs e);
    public class RowCellClickEventArgs : MouseEventArgs
    {
        public RowCellClickEventArgs(MouseEventArgs e, int rowHandle, GridColumn column, object cellValue) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; Column = column; CellValue = cellValue; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public bool Handled { get; set; }
    }
    public delegate void RowCellClickEventHandler(object sender, RowCellClickEventArgs e);
    public class RowClickEventArgs : MouseEventArgs
    {
        public RowClickEventArgs(MouseEventArgs e, int rowHandle) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; }
        public int RowHandle { get; }
        public bool Handled { get; set; }
        public GridHitInfo HitInfo { get; internal set; }
    }
    public delegate void RowClickEventHandler(object sender, RowClickEventArgs e);
    public class RowHeightEventArgs : EventArgs
    {
        public RowHeightEventArgs(int rowHandle, int rowHeight) { RowHandle = rowHandle; RowHeight = rowHeight; }
        public int RowHandle { get; }
        public int RowHeight { get; set; }
    }
    public delegate void RowHeightEventHandler(object sender, RowHeightEventArgs e);
    public class IndicatorObjectInfoArgs : ObjectInfoArgs
    {
        public string DisplayText { get; set; }
        public int ImageIndex { get; set; } = -1;
        public bool IsRowIndicator { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }
    public class RowIndicatorCustomDrawEventArgs : CustomDrawEventArgs
    {
        public RowIndicatorCustomDrawEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, int rowHandle, IndicatorObjectInfoArgs info) : base(cache, bounds, appearance) { RowHandle = rowHandle; Info = info; }
        public int RowHandle { get; }
        public IndicatorObjectInfoArgs Info { get; }
    }
    public delegate void RowIndicatorCustomDrawEventHandler(object sender, RowIndicatorCustomDrawEventArgs e);
    public class GridColumnInfoArgs : ObjectInfoArgs
    {
        /// <summary>The sort and filter glyphs drawn inside the header; the stand-in's headers have none.</summary>
        public List<DrawElementInfo> InnerElements { get; } = new List<DrawElementInfo>();
        public GridColumn Column { get; set; }
        public string Caption { get; set; }
        public Rectangle CaptionRect { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }
    public class ColumnHeaderCustomDrawEventArgs : CustomDrawEventArgs
    {
        public ColumnHeaderCustomDrawEventArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, GridColumn column, GridColumnInfoArgs info) : base(cache, bounds, appearance) { Column = column; Info = info; }
        public GridColumn Column { get; }
        public GridColumnInfoArgs Info { get; }
    }
    public delegate void ColumnHeaderCustomDrawEventHandler(object sender, ColumnHeaderCustomDrawEventArgs e);
    public class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(GridMenuType menuType, GridViewMenu menu, GridHitInfo hitInfo) { MenuType = menuType; Menu = menu; HitInfo = hitInfo; }
        public GridMenuType MenuType { get; }
        public GridViewMenu Menu { get; set; }
        public GridHitInfo HitInfo { get; }
        public Point Point { get; set; }
        public bool Allow { get; set; } = true;
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);
    public class GridViewMenu : Utils.Menu.DXPopupMenu
    {
        public GridViewMenu(GridView view) { View = view; }
        public GridView View { get; }
    }
    public class EditFormShowingEventArgs : EventArgs { public EditFormShowingEventArgs(int rowHandle) { RowHandle = rowHandle; } public int RowHandle { get; } public bool Allow { get; set; } = true; }
    public delegate void EditFormShowingEventHandler(object sender, EditFormShowingEventArgs e);
    public class ShowingPopupEditFormEventArgs : EventArgs { public Form EditForm { get; set; } public bool Allow { get; set; } = true; }
    public delegate void ShowingPopupEditFormEventHandler(object sender, ShowingPopupEditFormEventArgs e);
    public class CustomRowCellEditEventArgs : EventArgs
    {
        public CustomRowCellEditEventArgs(int rowHandle, GridColumn column, RepositoryItem item) { RowHandle = rowHandle; Column = column; RepositoryItem = item; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public RepositoryItem RepositoryItem { get; set; }
    }
    public delegate void CustomRowCellEditEventHandler(object sender, CustomRowCellEditEventArgs e);
    public class RowEventArgs : EventArgs { public RowEventArgs(int rowHandle) { RowHandle = rowHandle; } public int RowHandle { get; } }
    public delegate void RowEventHandler(object sender, RowEventArgs e);

    public class GridView : ColumnView
    {
        bool syncing;
        /// <summary>The scroll bars of the grid, which callers read by reflection as the view's "scrollInfo".</summary>
        readonly Scrolling.ScrollInfo scrollInfo;
        public GridView() { scrollInfo = new Scrolling.ScrollInfo(() => Dgv); }
        public GridView(GridControl grid) : base(grid) { scrollInfo = new Scrolling.ScrollInfo(() => Dgv); }
        public void InvalidateColumnHeader(GridColumn column) => Dgv?.Invalidate();
        public void UpdateSummary() => RefreshData();
        public void UpdateGroupSummary() => RefreshData();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();
        public GridViewAppearances AppearancePrint { get; } = new GridViewAppearances();
        readonly GridOptionsView optionsView = new GridOptionsView();
        public new GridOptionsView OptionsView => optionsView;
        protected override ColumnViewOptionsView OptionsViewCore => optionsView;
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        public GridOptionsHint OptionsHint { get; } = new GridOptionsHint();
        public GridOptionsNavigation OptionsNavigation { get; } = new GridOptionsNavigation();
        public GridOptionsDetail OptionsDetail { get; } = new GridOptionsDetail();
        public GridOptionsEditForm OptionsEditForm { get; } = new GridOptionsEditForm();
        readonly GridOptionsSelection optionsSelection = new GridOptionsSelection();
        public new GridOptionsSelection OptionsSelection => optionsSelection;
        protected override ColumnViewOptionsSelection OptionsSelectionCore => optionsSelection;
        public GridOptionsPrint OptionsPrint { get; } = new GridOptionsPrint();
        public GridOptionsClipboard OptionsClipboard { get; } = new GridOptionsClipboard();
        public GridGroupSummaryItemCollection GroupSummary { get; } = new GridGroupSummaryItemCollection();
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public string GroupFormat { get; set; } = "{0}: [#image]{1} {2}";
        public int IndicatorWidth { get; set; } = -1;
        public int ViewCaptionHeight { get; set; } = -1;
        public int RowHeight { get; set; } = -1;
        public int ColumnPanelRowHeight { get; set; } = -1;
        public int FooterPanelHeight { get; set; } = -1;
        public int GroupRowHeight { get; set; } = -1;
        public int FixedLineWidth { get; set; } = 2;
        public int DetailHeight { get; set; } = 350;
        public int HorzScrollStep { get; set; }
        public ScrollVisibility VertScrollVisibility { get; set; }
        public ScrollVisibility HorzScrollVisibility { get; set; }
        public int GroupCount { get; set; }
        public bool IsEditing => GridControl?.Grid.IsCurrentCellInEditMode ?? false;
        /// <summary>
        /// Always null here, unlike DevExpress, which gives the in-place editor while a cell is
        /// being edited.
        /// </summary>
        public XtraEditors.BaseEdit ActiveEditor => null;
        public ColumnViewOptionsSelection OptionsSelectionBase => OptionsSelection;
        protected override bool OptionsSelectionMulti => OptionsSelection.MultiSelect;
        public event RowCellCustomDrawEventHandler CustomDrawCell;
        public event RowCellStyleEventHandler RowCellStyle;
        public event RowStyleEventHandler RowStyle;
        public event RowCellClickEventHandler RowCellClick;
        public event RowClickEventHandler RowClick;
        public event RowIndicatorCustomDrawEventHandler CustomDrawRowIndicator;
        public event ColumnHeaderCustomDrawEventHandler CustomDrawColumnHeader;
        public event CustomDrawEventHandler CustomDrawEmptyForeground;
        /// <summary>
        /// Raised only when GridViewInfo.CalcRowHeight is called, and its result does not change
        /// the height of the drawn rows. DevExpress raises it while laying out each row and uses
        /// the height returned.
        /// </summary>
        public event RowHeightEventHandler CalcRowHeight;
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        public event EditFormShowingEventHandler EditFormShowing;
        public event ShowingPopupEditFormEventHandler ShowingPopupEditForm;
        public event CustomRowCellEditEventHandler CustomRowCellEdit;
        public event RowEventHandler GroupRowExpanded;
        public event RowEventHandler GroupRowCollapsed;
        public event EventHandler TopRowChanged;
        public event EventHandler EndSorting;
        internal void RaiseTopRowChanged() => TopRowChanged?.Invoke(this, EventArgs.Empty);

        internal override void SetGridControl(GridControl g) { base.SetGridControl(g); if (g != null && g.MainView == this) LayoutChanged(); }
        DataGridView Dgv => GridControl != null && GridControl.MainView == this ? GridControl.Grid : null;
        internal virtual List<GridColumn> DisplayColumns => VisibleColumnsList;
        List<GridColumn> shown = new List<GridColumn>();
        internal bool ResizeShownColumn(GridColumn c)
        {
            var g = Dgv; int i = shown.IndexOf(c);
            if (g == null || i < 0 || i >= g.Columns.Count) return false;
            g.Columns[i].Width = Math.Max(g.Columns[i].MinimumWidth, c.Width);
            return true;
        }

        public override void LayoutChanged()
        {
            base.LayoutChanged();
            var g = Dgv;
            if (g == null || IsLocked) return;
            syncing = true;
            try
            {
                shown = DisplayColumns;
                g.CancelEdit();
                g.Rows.Clear();
                g.Columns.Clear();
                g.RowHeadersVisible = OptionsView.ShowIndicator;
                if (IndicatorWidth > 4) g.RowHeadersWidth = IndicatorWidth;
                g.ColumnHeadersVisible = OptionsView.ShowColumnHeaders;
                g.MultiSelect = OptionsSelection.MultiSelect;
                g.ClipboardCopyMode = OptionsClipboard.CopyMode;
                // CheckBoxRowSelect adds no check-box column here; it selects full rows just as
                // RowSelect does, whereas DevExpress shows a check box per row.
                g.SelectionMode = OptionsSelection.MultiSelectMode == GridMultiSelectMode.CellSelect ? DataGridViewSelectionMode.CellSelect : DataGridViewSelectionMode.FullRowSelect;
                g.AutoSizeColumnsMode = OptionsView.ColumnAutoWidth ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
                g.AutoSizeRowsMode = OptionsView.RowAutoHeight ? DataGridViewAutoSizeRowsMode.AllCells : DataGridViewAutoSizeRowsMode.None;
                if (RowHeight > 0) g.RowTemplate.Height = RowHeight;
                var back = Appearance.Empty.Options.UseBackColor ? Appearance.Empty.BackColor : SystemColors.Window;
                if (!back.IsEmpty) g.BackgroundColor = back;
                foreach (var c in shown)
                {
                    DataGridViewColumn col = c.ColumnEdit is RepositoryItemCheckEdit ? (DataGridViewColumn)new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                    col.HeaderText = c.OptionsColumn.ShowCaption ? c.GetCaption() : "";
                    col.Name = string.IsNullOrEmpty(c.Name) ? c.FieldName : c.Name;
                    col.Tag = c;
                    col.SortMode = DataGridViewColumnSortMode.Programmatic;
                    col.MinimumWidth = Math.Max(2, c.MinWidth);
                    col.Width = Math.Max(col.MinimumWidth, c.Width);
                    if (OptionsView.ColumnAutoWidth && c.OptionsColumn.FixedWidth) col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                    else if (OptionsView.ColumnAutoWidth) col.FillWeight = Math.Max(1, c.Width);
                    col.ReadOnly = !CanEdit(c);
                    col.Frozen = c.Fixed == XtraGrid.Columns.FixedStyle.Left;
                    col.Resizable = c.OptionsColumn.AllowSize && OptionsCustomization.AllowColumnResizing ? DataGridViewTriState.True : DataGridViewTriState.False;
                    var h = c.AppearanceCell.TextOptions.HAlignment;
                    col.DefaultCellStyle.Alignment = h == HorzAlignment.Center ? DataGridViewContentAlignment.MiddleCenter : h == HorzAlignment.Far ? DataGridViewContentAlignment.MiddleRight : DataGridViewContentAlignment.MiddleLeft;
                    col.HeaderCell.Style.WrapMode = c.AppearanceHeader.TextOptions.WordWrap == WordWrap.Wrap ? DataGridViewTriState.True : DataGridViewTriState.NotSet;
                    g.Columns.Add(col);
                }
                // Mono keeps the first column scrolled to across Columns.Clear and paints from it, past fewer columns re-added.
                if (firstColumn?.GetValue(g) is int first && first >= g.ColumnCount) firstColumn.SetValue(g, 0);
                // Rows need a column under Mono (it adds none by itself); without columns the grid stays empty.
                g.RowCount = g.ColumnCount > 0 ? RowCount : 0;
            }
            finally { syncing = false; }
            SyncFocus();
        }
        static readonly System.Reflection.FieldInfo firstColumn = typeof(DataGridView).GetField("first_col_index", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
        bool CanEdit(GridColumn c) => OptionsBehavior.Editable && !OptionsBehavior.ReadOnly && c.OptionsColumn.AllowEdit && !c.OptionsColumn.ReadOnly;
        protected override void OnDataRefreshed()
        {
            var g = Dgv;
            if (g == null) return;
            if (g.Columns.Count != DisplayColumns.Count || shown.Count == 0) { LayoutChanged(); return; }
            syncing = true;
            try
            {
                // Mono's grid fails to move its current cell off the rows it drops, so the cell leaves them first
                if (g.RowCount != RowCount) { g.CancelEdit(); if (g.CurrentCell?.RowIndex >= RowCount) try { g.CurrentCell = null; } catch (InvalidOperationException) { } g.RowCount = RowCount; }
                g.Invalidate();
            }
            finally { syncing = false; }
        }
        protected override void SyncFocus()
        {
            var g = Dgv;
            if (g == null || syncing) return;
            syncing = true;
            try
            {
                int h = FocusedRowHandle;
                if (h >= 0 && h < g.RowCount && g.ColumnCount > 0)
                {
                    int ci = FocusedColumn != null ? shown.IndexOf(FocusedColumn) : -1;
                    if (ci < 0) ci = g.CurrentCell?.ColumnIndex ?? 0;
                    if (ci < 0 || ci >= g.ColumnCount) ci = 0;
                    if (g.CurrentCell == null || g.CurrentCell.RowIndex != h || g.CurrentCell.ColumnIndex != ci)
                        try { g.CurrentCell = g.Rows[h].Cells[ci]; } catch (Exception e) when (e is InvalidOperationException || e is ArgumentOutOfRangeException) { }
                }
                else if (h < 0) { try { g.CurrentCell = null; } catch (InvalidOperationException) { } }
            }
            finally { syncing = false; }
        }
        internal void OnGridHandleMade()
        {
            SyncFocus();
            var g = Dgv;
            int h = FocusedRowHandle;
            if (g != null && !OptionsSelectionMulti && h >= 0 && h < g.RowCount) { g.ClearSelection(); g.Rows[h].Selected = true; }
        }
        internal void OnCurrentCellChanged()
        {
            var g = Dgv;
            if (g == null || syncing) return;
            var cell = g.CurrentCell;
            if (cell == null) return;
            SetFocusedColumnFromGrid(cell.ColumnIndex >= 0 && cell.ColumnIndex < shown.Count ? shown[cell.ColumnIndex] : null);
            SetFocusedRowFromGrid(cell.RowIndex);
        }
        internal override void RaiseSelectionChanged()
        {
            var g = Dgv;
            if (g != null && !syncing) SetSelectionFromGrid(g.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).Concat(g.SelectedCells.Cast<DataGridViewCell>().Select(c => c.RowIndex)).Distinct());
            base.RaiseSelectionChanged();
        }
        GridColumn ColumnAt(int index) => index >= 0 && index < shown.Count ? shown[index] : null;
        internal void OnCellValueNeeded(DataGridViewCellValueEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c == null || e.RowIndex >= RowCount) return;
            var v = GetRowCellValue(e.RowIndex, c);
            if (c.ColumnEdit is RepositoryItemCheckEdit ce) e.Value = RepositoryItemLookUpEditBase.SameValue(ce.ValueChecked, v);
            else e.Value = GetDisplayText(c, v, GetDataSourceRowIndex(e.RowIndex));
        }
        internal void OnCellValuePushed(DataGridViewCellValueEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c == null) return;
            object v = e.Value;
            if (c.ColumnEdit is RepositoryItemCheckEdit ce) v = true.Equals(e.Value) ? ce.ValueChecked : ce.ValueUnchecked;
            SetRowCellValue(e.RowIndex, c, v);
        }
        internal void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c == null || e.RowIndex < 0) return;
            var a = new AppearanceObject();
            if (Appearance.Row.Options.UseBackColor) a.BackColor = Appearance.Row.BackColor;
            if (Appearance.Row.Options.UseForeColor) a.ForeColor = Appearance.Row.ForeColor;
            if (c.AppearanceCell.Options.UseBackColor) a.BackColor = c.AppearanceCell.BackColor;
            if (c.AppearanceCell.Options.UseForeColor) a.ForeColor = c.AppearanceCell.ForeColor;
            if (c.AppearanceCell.Options.UseFont) a.Font = c.AppearanceCell.Font;
            // Raised once for every cell as it is formatted, not once per row as DevExpress raises
            // it, so handlers may see the same row many times.
            if (RowStyle != null) { var rs = new RowStyleEventArgs(e.RowIndex, a); RowStyle(this, rs); }
            if (RowCellStyle != null) RowCellStyle(this, new RowCellStyleEventArgs(e.RowIndex, c, GetRowCellValue(e.RowIndex, c), a));
            if (!a.BackColor.IsEmpty) e.CellStyle.BackColor = a.BackColor;
            if (!a.ForeColor.IsEmpty) e.CellStyle.ForeColor = a.ForeColor;
            if (a.Options.UseFont) e.CellStyle.Font = a.Font;
            if (OptionsSelection.EnableAppearanceFocusedRow && Appearance.FocusedRow.Options.UseBackColor) e.CellStyle.SelectionBackColor = Appearance.FocusedRow.BackColor;
            if (OptionsSelection.EnableAppearanceFocusedRow && Appearance.FocusedRow.Options.UseForeColor) e.CellStyle.SelectionForeColor = Appearance.FocusedRow.ForeColor;
            if (!OptionsSelection.EnableAppearanceFocusedRow && !OptionsSelection.EnableAppearanceFocusedCell) { e.CellStyle.SelectionBackColor = e.CellStyle.BackColor; e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor; }
        }
        internal void OnCellPainting(DataGridViewCellPaintingEventArgs e)
        {
            var cache = new GraphicsCache(e.Graphics);
            if (e.RowIndex >= 0 && e.ColumnIndex >= 0 && CustomDrawCell != null)
            {
                var c = ColumnAt(e.ColumnIndex);
                if (c == null) return;
                var a = new AppearanceObject { BackColor = e.CellStyle.BackColor, ForeColor = e.CellStyle.ForeColor, Font = e.CellStyle.Font };
                a.TextOptions.HAlignment = c.AppearanceCell.TextOptions.HAlignment;
                var value = GetRowCellValue(e.RowIndex, c);
                var cell = new GridCellInfo { RowHandle = e.RowIndex, Column = c, Bounds = e.CellBounds, CellValue = value, ViewInfo = (c.ColumnEdit ?? new RepositoryItemTextEdit()).CreateViewInfo() };
                cell.ViewInfo.EditValue = value; cell.ViewInfo.Bounds = e.CellBounds;
                var args = new RowCellCustomDrawEventArgs(cache, e.CellBounds, a, e.RowIndex, c, value, e.FormattedValue as string ?? Convert.ToString(e.FormattedValue)) { Cell = cell };
                CustomDrawCell(this, args);
                var vi = cell.ViewInfo;
                var icon = vi.ShowErrorIcon ? vi.ErrorIcon : null;
                // The error icon's hint is the cell's error text, which the grid shows as a tooltip over the icon.
                var g = Dgv;
                if (g != null && e.RowIndex < g.RowCount) g.Rows[e.RowIndex].Cells[e.ColumnIndex].ErrorText = icon == null ? "" : vi.ErrorIconText ?? "";
                if (!args.Handled)
                {
                    var sel = (e.State & DataGridViewElementStates.Selected) != 0;
                    e.PaintBackground(e.CellBounds, sel);
                    // Mono paints the cell's own back colour here, so the focused row is filled with
                    // its selection colour, as the text drawn on it is the selection's.
                    if (sel) using (var b = new SolidBrush(e.CellStyle.SelectionBackColor)) e.Graphics.FillRectangle(b, Rectangle.Inflate(e.CellBounds, -1, -1));
                    if (!(c.ColumnEdit is RepositoryItemCheckEdit))
                    {
                        var fore = sel ? e.CellStyle.SelectionForeColor : a.ForeColor;
                        if (!sel && a.BackColor != e.CellStyle.BackColor) using (var b = new SolidBrush(a.BackColor)) e.Graphics.FillRectangle(b, Rectangle.Inflate(e.CellBounds, -1, -1));
                        var h = a.TextOptions.HAlignment;
                        var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | (h == HorzAlignment.Far ? TextFormatFlags.Right : h == HorzAlignment.Center ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left);
                        var textBounds = Rectangle.Inflate(e.CellBounds, -2, 0);
                        if (icon != null) textBounds.Width -= icon.Width + 2;
                        TextRenderer.DrawText(e.Graphics, args.DisplayText, a.Font, textBounds, fore, flags);
                    }
                    else e.PaintContent(e.CellBounds);
                    // The icon takes its room at the cell's right, beside the text.
                    if (icon != null) e.Graphics.DrawImage(icon, e.CellBounds.Right - icon.Width - 2, e.CellBounds.Y + (e.CellBounds.Height - icon.Height) / 2);
                }
                e.Handled = true;
            }
            else if (e.RowIndex >= 0 && e.ColumnIndex < 0 && CustomDrawRowIndicator != null)
            {
                var info = new IndicatorObjectInfoArgs { IsRowIndicator = true, Bounds = e.CellBounds };
                var args = new RowIndicatorCustomDrawEventArgs(cache, e.CellBounds, info.Appearance, e.RowIndex, info);
                CustomDrawRowIndicator(this, args);
                e.Paint(e.CellBounds, DataGridViewPaintParts.All);
                if (!string.IsNullOrEmpty(info.DisplayText)) TextRenderer.DrawText(e.Graphics, info.DisplayText, e.CellStyle.Font, e.CellBounds, e.CellStyle.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Right);
                e.Handled = true;
            }
            else if (e.RowIndex < 0 && e.ColumnIndex >= 0 && CustomDrawColumnHeader != null)
            {
                var c = ColumnAt(e.ColumnIndex);
                var info = new GridColumnInfoArgs { Column = c, Caption = c?.GetCaption(), Bounds = e.CellBounds, CaptionRect = e.CellBounds };
                var args = new ColumnHeaderCustomDrawEventArgs(cache, e.CellBounds, info.Appearance, c, info);
                CustomDrawColumnHeader(this, args);
                e.Handled = args.Handled;
            }
        }
        internal void OnCellBeginEdit(DataGridViewCellCancelEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c != null && CustomRowCellEdit != null) CustomRowCellEdit(this, new CustomRowCellEditEventArgs(e.RowIndex, c, c.ColumnEdit));
            if (!RaiseShowingEditor()) { e.Cancel = true; return; }
            RaiseShownEditor();
        }
        internal void OnCellEndEdit(DataGridViewCellEventArgs e) => RaiseHiddenEditor();
        internal void OnCellValidating(DataGridViewCellValidatingEventArgs e)
        {
            var g = Dgv;
            if (g == null || !g.IsCurrentCellInEditMode) return;
            var r = RaiseValidatingEditor(e.FormattedValue);
            if (!r.Valid) { e.Cancel = true; g.Rows[e.RowIndex].ErrorText = r.ErrorText; }
            else if (e.RowIndex >= 0 && e.RowIndex < g.RowCount) g.Rows[e.RowIndex].ErrorText = "";
        }
        internal void OnCellMouseClick(DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex < 0) return;
            var me = new MouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta);
            var c = ColumnAt(e.ColumnIndex);
            if (c != null) RowCellClick?.Invoke(this, new RowCellClickEventArgs(me, e.RowIndex, c, GetRowCellValue(e.RowIndex, c)));
            RowClick?.Invoke(this, new RowClickEventArgs(me, e.RowIndex) { HitInfo = new GridHitInfo { RowHandle = e.RowIndex, Column = c, HitTest = GridHitTest.RowCell } });
            if (e.Button == MouseButtons.Right && PopupMenuShowing != null)
            {
                var menu = new GridViewMenu(this);
                var args = new PopupMenuShowingEventArgs(GridMenuType.Row, menu, new GridHitInfo { RowHandle = e.RowIndex, Column = c, HitTest = GridHitTest.RowCell });
                PopupMenuShowing(this, args);
                if (args.Allow && args.Menu != null && args.Menu.Items.Count > 0) args.Menu.ShowPopup(GridControl, GridControl.PointToClient(Control.MousePosition));
            }
        }
        /// <summary>
        /// A left click sorts by this column alone and clears every other column's sort order.
        /// DevExpress adds the column to the existing sort when Shift is held during the click.
        /// </summary>
        internal void OnHeaderClick(DataGridViewCellMouseEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c == null || e.Button != MouseButtons.Left || !OptionsCustomization.AllowSort || !c.OptionsColumn.AllowSort) return;
            var order = c.SortOrder == ColumnSortOrder.Ascending ? ColumnSortOrder.Descending : ColumnSortOrder.Ascending;
            foreach (var o in Columns) o.SortOrder = ColumnSortOrder.None;
            c.SortOrder = order;
            RefreshData();
            EndSorting?.Invoke(this, EventArgs.Empty);
        }
        public override void InvalidateRow(int rowHandle) { var g = Dgv; if (g != null && rowHandle >= 0 && rowHandle < g.RowCount) g.InvalidateRow(rowHandle); }
        public override void MakeRowVisible(int rowHandle) { var g = Dgv; if (g != null && rowHandle >= 0 && rowHandle < g.RowCount && !g.Rows[rowHandle].Displayed) try { g.FirstDisplayedScrollingRowIndex = rowHandle; } catch (InvalidOperationException) { } }
        public new int TopRowIndex { get => Dgv?.FirstDisplayedScrollingRowIndex ?? 0; set { var g = Dgv; if (g != null && value >= 0 && value < g.RowCount) try { g.FirstDisplayedScrollingRowIndex = value; } catch (InvalidOperationException) { } } }
        public RowVisibleState IsRowVisible(int rowHandle) { var g = Dgv; return g != null && rowHandle >= 0 && rowHandle < g.RowCount && g.Rows[rowHandle].Displayed ? RowVisibleState.Visible : RowVisibleState.Hidden; }
        public override void ShowEditor() => Dgv?.BeginEdit(true);
        public override void CloseEditor() => Dgv?.EndEdit();
        /// <summary>
        /// Always true here, even when the grid cannot end the edit. DevExpress returns false when
        /// the editor's value is not posted, for example after failed validation.
        /// </summary>
        public override bool PostEditor() { Dgv?.EndEdit(); return true; }
        public override bool UpdateCurrentRow() { Dgv?.EndEdit(); return true; }
        public void BestFitColumns() { var g = Dgv; if (g == null || OptionsView.ColumnAutoWidth) return; g.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells); for (int i = 0; i < shown.Count; i++) shown[i].Width = g.Columns[i].Width; }
        public void BestFitColumns(bool applyAutoWidth) => BestFitColumns();
        internal override void BestFitColumn(GridColumn column) { var g = Dgv; int i = shown.IndexOf(column); if (g != null && i >= 0 && i < g.Columns.Count) column.Width = g.Columns[i].GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, true); }
        internal override int GetColumnBestWidth(GridColumn column)
        {
            var font = GridControl?.Font ?? Control.DefaultFont;
            int w = TextRenderer.MeasureText(column.GetCaption(), font).Width + 16;
            for (int h = 0; h < Math.Min(RowCount, 500); h++) w = Math.Max(w, TextRenderer.MeasureText(GetRowCellDisplayText(h, column) ?? "", font).Width + 10);
            return w;
        }
        /// <summary>
        /// Scroll bars, footer and panels are not told apart here. Any point outside cells, row
        /// indicators and column headers is reported as EmptyRow, while DevExpress names the
        /// element under the point.
        /// </summary>
        public GridHitInfo CalcHitInfo(Point pt)
        {
            var info = new GridHitInfo { HitPoint = pt };
            var g = Dgv;
            if (g == null) return info;
            var p = new Point(pt.X - g.Left, pt.Y - g.Top);
            var h = g.HitTest(p.X, p.Y);
            info.Column = ColumnAt(h.ColumnIndex);
            if (h.Type == DataGridViewHitTestType.Cell) { info.RowHandle = h.RowIndex; info.HitTest = GridHitTest.RowCell; }
            else if (h.Type == DataGridViewHitTestType.RowHeader) { info.RowHandle = h.RowIndex; info.HitTest = GridHitTest.RowIndicator; }
            else if (h.Type == DataGridViewHitTestType.ColumnHeader) info.HitTest = GridHitTest.Column;
            else info.HitTest = GridHitTest.EmptyRow;
            return info;
        }
        public GridHitInfo CalcHitInfo(int x, int y) => CalcHitInfo(new Point(x, y));
        public new ViewInfo.GridViewInfo GetViewInfo() => new ViewInfo.GridViewInfo(this);
        // DevExpress declares its view info as a non-public property of the grid view, which callers read by reflection.
        protected ViewInfo.GridViewInfo ViewInfo => GetViewInfo();
        protected override object GetViewInfoCore() => GetViewInfo();
        XtraGrid.EditForm.Helpers.EditFormController editFormController;
        void EnsureEditFormController() { if (editFormController == null) editFormController = new XtraGrid.EditForm.Helpers.EditFormController(this); }
        XtraGrid.EditForm.Helpers.EditFormController EditFormController => editFormController;
        internal DataGridView InnerGrid => Dgv;
        /// <summary>
        /// With no grouping, these group-row queries give fixed empty answers and the expand and
        /// collapse calls do nothing, unlike in DevExpress's grouped views.
        /// </summary>
        public string GetGroupRowDisplayText(int rowHandle) => "";
        public object GetGroupRowValue(int rowHandle) => null;
        public object GetGroupSummaryValue(int rowHandle, GridGroupSummaryItem item) => null;
        public int GetChildRowCount(int rowHandle) => 0;
        public int GetChildRowHandle(int rowHandle, int index) => GridControl.InvalidRowHandle;
        public int GetParentRowHandle(int rowHandle) => GridControl.InvalidRowHandle;
        public bool GetRowExpanded(int rowHandle) => false;
        public void ExpandAllGroups() { }
        public void CollapseAllGroups() { }
        public void CollapseGroupLevel(int level) { }
        public void ExpandGroupRow(int rowHandle) { }
        public void CollapseGroupRow(int rowHandle) { }
        /// <summary>
        /// The customization form and the find panel are never shown here, unlike DevExpress, which
        /// opens them.
        /// </summary>
        public void ShowCustomization() { }
        public void HideCustomization() { }
        public void ShowFindPanel() { }
        public void HideFindPanel() { }
        /// <summary>
        /// Selects the whole row here. DevExpress in cell-selection mode selects only the given
        /// cell.
        /// </summary>
        public void SelectCell(int rowHandle, GridColumn column) { SelectRow(rowHandle); }
        public void UnselectCell(int rowHandle, GridColumn column) { UnselectRow(rowHandle); }
        public void ClearGrouping() { foreach (var c in Columns) c.GroupIndex = -1; }
        /// <summary>
        /// The edit forms are never opened here, so EditFormShowing and ShowingPopupEditForm are
        /// not raised by these calls as they are in DevExpress.
        /// </summary>
        public void ShowEditForm() { }
        public void CloseEditForm() { }
        public void ShowPopupEditForm() { }
        public void RefreshEditor(bool updateEditorValue) { }
        /// <summary>
        /// Sets no error here, unlike DevExpress, which shows an error icon with the text in the
        /// focused row's cell for the column.
        /// </summary>
        public void SetColumnError(GridColumn column, string errorText) { }
        public void ClearColumnErrors() { }
        public void UpdateColumnsCustomization() { }
        internal void RaiseEditFormShowing(EditFormShowingEventArgs e) => EditFormShowing?.Invoke(this, e);
        internal void RaiseShowingPopupEditForm(ShowingPopupEditFormEventArgs e) => ShowingPopupEditForm?.Invoke(this, e);
        internal void RaiseCustomDrawEmptyForeground(CustomDrawEventArgs e) => CustomDrawEmptyForeground?.Invoke(this, e);
        internal int RaiseCalcRowHeight(int h, int height) { var e = new RowHeightEventArgs(h, height); CalcRowHeight?.Invoke(this, e); return e.RowHeight; }
    }
    public enum ScrollVisibility { Auto, Always, Never }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public class GridRowInfo { public int RowHandle { get; set; } public object RowKey { get; set; } }
    public enum GridHitTest { None, Column, ColumnEdge, ColumnButton, ColumnFilterButton, ColumnPanel, RowCell, RowIndicator, RowGroupButton, Row, RowPreview, RowDetail, EmptyRow, GroupPanel, Footer, VScrollBar, HScrollBar, FilterPanel, Band, BandPanel }
    public class GridHitInfo
    {
        public Point HitPoint { get; set; }
        public GridHitTest HitTest { get; set; }
        public int RowHandle { get; set; } = GridControl.InvalidRowHandle;
        public GridColumn Column { get; set; }
        public bool InRow => HitTest == GridHitTest.RowCell || HitTest == GridHitTest.RowIndicator || HitTest == GridHitTest.Row;
        public bool InRowCell => HitTest == GridHitTest.RowCell;
        public bool InColumn => HitTest == GridHitTest.Column;
        public bool InColumnPanel => HitTest == GridHitTest.Column || HitTest == GridHitTest.ColumnPanel;
        public bool InGroupRow => false;
        public bool InFilterPanel => false;
        public bool InGroupPanel => false;
        public bool IsValid => true;
        public Views.BandedGrid.GridBand Band { get; set; }
    }
    public class GridRowsLoadInfo { public int ResultRowCount { get; set; } public int ResultRowsHeight { get; set; } }
    public class GridViewRects
    {
        public Rectangle EmptyRows { get; set; }
        public int IndicatorWidth { get; set; }
        public Rectangle Rows { get; set; }
        public Rectangle ColumnPanel { get; set; }
        public Rectangle Client { get; set; }
    }
    public class GridCellInfo
    {
        public XtraEditors.ViewInfo.BaseEditViewInfo ViewInfo { get; set; }
        public int RowHandle { get; set; }
        public GridColumn Column { get; set; }
        public Rectangle Bounds { get; set; }
        public Rectangle CellValueRect => Bounds;
        public object CellValue { get; set; }
    }
    public class GridViewInfo
    {
        readonly GridView view;
        public GridViewInfo(GridView view)
        {
            this.view = view;
            var g = view.InnerGrid;
            int rowHeight = g?.RowTemplate.Height ?? 22;
            int header = g != null && g.ColumnHeadersVisible ? g.ColumnHeadersHeight : 0;
            int rowsHeight = 0;
            if (g != null) for (int i = 0; i < g.RowCount; i++) rowsHeight += g.Rows[i].Height;
            RowsLoadInfo = new GridRowsLoadInfo { ResultRowCount = view.RowCount, ResultRowsHeight = rowsHeight };
            var client = g?.ClientRectangle ?? Rectangle.Empty;
            ViewRects = new GridViewRects
            {
                Client = client,
                IndicatorWidth = g != null && g.RowHeadersVisible ? g.RowHeadersWidth : 0,
                ColumnPanel = new Rectangle(0, 0, client.Width, header),
                Rows = new Rectangle(0, header, client.Width, rowsHeight),
                EmptyRows = new Rectangle(0, header + rowsHeight, client.Width, Math.Max(0, client.Height - header - rowsHeight))
            };
            RowHeight = rowHeight;
            ColumnRowHeight = header;
        }
        public GridRowsLoadInfo RowsLoadInfo { get; }
        /// <summary>
        /// Lists every row of the view here, not only the rows currently on screen as DevExpress's
        /// view info does.
        /// </summary>
        public List<GridRowInfo> RowsInfo => Enumerable.Range(0, view.RowCount).Select(h => new GridRowInfo { RowHandle = h, RowKey = view.GetRow(h) }).ToList();
        public GridViewRects ViewRects { get; }
        public int RowHeight { get; }
        public int ColumnRowHeight { get; }
        public int CalcRowHeight(Graphics g, int rowHandle, int min, int level, bool useCache, GridColumn column) => view.RaiseCalcRowHeight(rowHandle, RowHeight);
        public int CalcRowHeight(Graphics g, int rowHandle, int level) => view.RaiseCalcRowHeight(rowHandle, RowHeight);
        public int CalcRowHeight(Graphics g, int rowHandle, int min, int level) => view.RaiseCalcRowHeight(rowHandle, Math.Max(min, RowHeight));
        public GridCellInfo GetGridCellInfo(int rowHandle, GridColumn column)
        {
            var g = view.InnerGrid;
            var cols = view.DisplayColumns;
            int ci = cols.IndexOf(column);
            var r = g != null && ci >= 0 && rowHandle >= 0 && rowHandle < g.RowCount ? g.GetCellDisplayRectangle(ci, rowHandle, false) : Rectangle.Empty;
            return new GridCellInfo { RowHandle = rowHandle, Column = column, Bounds = r, CellValue = view.GetRowCellValue(rowHandle, column) };
        }
        public GridCellInfo GetGridCellInfo(GridHitInfo hit) => GetGridCellInfo(hit.RowHandle, hit.Column);
    }
}

namespace DevExpress.XtraGrid.Views.BandedGrid
{
    public class OptionsBand
    {
        public bool AllowHotTrack { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowPress { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ShowCaption { get; set; } = true;
        public bool ShowInCustomizationForm { get; set; } = true;
    }
    public class GridBand : Component
    {
        internal BandedGridView view;
        /// <summary>
        /// Child bands are kept in a collection that has no view, so nested bands never reach the
        /// grid's columns here.
        /// </summary>
        public GridBand() { Columns = new GridBandColumnCollection(this); Children = new GridBandCollection(null); }
        public string Caption { get; set; }
        public string Name { get; set; }
        public string CustomizationCaption { get; set; }
        public bool Visible { get; set; } = true;
        public int VisibleIndex { get; set; }
        public int Width { get; set; } = 75;
        public int MinWidth { get; set; } = 20;
        public int RowCount { get; set; } = 1;
        public int Index => view?.Bands.IndexOf(this) ?? -1;
        public Columns.FixedStyle Fixed { get; set; }
        public StringAlignment ImageAlignment { get; set; }
        public Image Image { get; set; }
        public object Tag { get; set; }
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public OptionsBand OptionsBand { get; } = new OptionsBand();
        public GridBandColumnCollection Columns { get; }
        public GridBandCollection Children { get; }
        public GridBand ParentBand { get; internal set; }
        public BandedGridView View => view;
        public override string ToString() => Caption;
    }
    public class GridBandColumnCollection : Collection<BandedGridColumn>
    {
        readonly GridBand band;
        public GridBandColumnCollection(GridBand band) { this.band = band; }
        public void AddRange(BandedGridColumn[] columns) { foreach (var c in columns) Add(c); }
        protected override void InsertItem(int index, BandedGridColumn item) { if (item.OwnerBandInternal == band && Contains(item)) { base.RemoveItem(IndexOf(item)); index = Math.Min(index, Count); } else item.OwnerBandInternal?.Columns.Remove(item); item.OwnerBandInternal = band; base.InsertItem(index, item); band.view?.LayoutChanged(); }
        protected override void RemoveItem(int index) { this[index].OwnerBandInternal = null; base.RemoveItem(index); band.view?.LayoutChanged(); }
    }
    public class GridBandCollection : Collection<GridBand>
    {
        readonly BandedGridView view;
        public GridBandCollection(BandedGridView view) { this.view = view; }
        public void AddRange(GridBand[] bands) { foreach (var b in bands) Add(b); }
        public GridBand AddBand(string caption) { var b = new GridBand { Caption = caption }; Add(b); return b; }
        public GridBand this[string name] => this.FirstOrDefault(b => b.Name == name || b.Caption == name);
        public int VisibleBandCount => this.Count(b => b.Visible);
        protected override void InsertItem(int index, GridBand item) { item.view = view; base.InsertItem(index, item); view?.LayoutChanged(); }
        protected override void ClearItems() { base.ClearItems(); view?.LayoutChanged(); }
    }
    public class BandedGridColumn : GridColumn
    {
        internal GridBand OwnerBandInternal;
        public GridBand OwnerBand { get => OwnerBandInternal; set { if (value != OwnerBandInternal) { if (value != null) value.Columns.Add(this); else OwnerBandInternal?.Columns.Remove(this); } } }
        public int RowIndex { get; set; }
        public int ColVIndex { get; set; }
        public bool AutoFillDown { get; set; }
        public int RowCount { get; set; } = 1;
    }
    public class BandedGridView : GridView
    {
        public BandedGridView() { Bands = new GridBandCollection(this); }
        public BandedGridView(GridControl grid) : this() { GridControl = grid; }
        public GridBandCollection Bands { get; }
        public int BandPanelRowHeight { get; set; } = -1;
        public int MinBandPanelRowCount { get; set; } = 1;
        public override GridColumn CreateColumn() => new BandedGridColumn();
        /// <summary>
        /// Bands draw no headers here. Visible band columns are laid out side by side in a single
        /// header row, band after band, and RowIndex only orders them instead of stacking them in
        /// rows as DevExpress does.
        /// </summary>
        internal override List<GridColumn> DisplayColumns
        {
            get
            {
                if (Bands.Count == 0) return base.DisplayColumns;
                var l = new List<GridColumn>();
                foreach (var b in Bands.Where(b => b.Visible))
                    l.AddRange(b.Columns.Where(c => c.Visible && Columns.Contains(c)).OrderBy(c => c.RowIndex).ThenBy(c => c.ColVIndex).ThenBy(c => c.VisibleIndex));
                return l;
            }
        }
    }
    public class AdvBandedGridView : BandedGridView
    {
        public AdvBandedGridView() { }
        public AdvBandedGridView(GridControl grid) : base(grid) { }
    }
}

namespace DevExpress.XtraGrid.Scrolling
{
    /// <summary>Whether the grid shows its scroll bars, and their sizes.</summary>
    public class ScrollInfo
    {
        readonly Func<DataGridView> grid;
        internal ScrollInfo(Func<DataGridView> grid) { this.grid = grid; }
        bool Shows<T>() where T : ScrollBar => grid()?.Controls.OfType<T>().Any(b => b.Visible) ?? false;
        public bool HScrollVisible => Shows<HScrollBar>();
        public bool VScrollVisible => Shows<VScrollBar>();
        public int HScrollSize => SystemInformation.HorizontalScrollBarHeight;
        public int VScrollSize => SystemInformation.VerticalScrollBarWidth;
    }
}

namespace DevExpress.XtraGrid.Registrator
{
    public class BaseInfoRegistrator { public virtual string ViewName => "BaseView"; public virtual Views.Base.BaseView CreateView(GridControl grid) => null; }
    public class GridInfoRegistrator : BaseInfoRegistrator { public override string ViewName => "GridView"; public override Views.Base.BaseView CreateView(GridControl grid) => new Views.Grid.GridView(grid); }
    public class InfoCollection : Collection<BaseInfoRegistrator> { }
}
namespace DevExpress.XtraGrid.EditForm.Helpers
{
    public class EditFormController
    {
        public EditFormController(Views.Grid.GridView view) { View = view; }
        public Views.Grid.GridView View { get; }
        public event EventHandler CloseEditForm;
        internal void RaiseCloseEditForm() => CloseEditForm?.Invoke(this, EventArgs.Empty);
    }
}
namespace DevExpress.XtraGrid.EditForm.Helpers.Controls { public class EditFormContainer : XtraEditors.XtraUserControl { } }

namespace DevExpress.XtraGrid.Editors
{
    // The popup window of a search look-up editor.
    public class SearchEditLookUpPopup : System.Windows.Forms.Panel { }
}
