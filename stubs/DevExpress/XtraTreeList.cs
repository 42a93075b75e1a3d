// Stand-in for DevExpress WinForms 22.2: DevExpress.XtraTreeList (+ .Nodes, .Columns, .Data, .Menu).
// A TreeList holds its nodes (appended in code, or built from a DataSource by KeyFieldName and
// ParentFieldName) and shows them in a TreeView, each node's text being its visible column values.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList.Data { public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object } }

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListOptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowFocus { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ReadOnly { get; set; }
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool ShowInExpressionEditor { get; set; } = true;
    }
    public class TreeListOptionsColumnFilter { public bool AllowFilter { get; set; } = true; public bool AllowAutoFilter { get; set; } = true; }
    public class TreeListColumn : Component
    {
        internal TreeList tree;
        bool visible;
        int visibleIndex = -1;
        public string FieldName { get; set; } = "";
        public string Caption { get; set; } = "";
        public string Name { get; set; } = "";
        public bool Visible { get => visible; set { visible = value; if (value && visibleIndex < 0) visibleIndex = 0; tree?.RefreshView(); } }
        public int VisibleIndex { get => visible ? visibleIndex : -1; set { visibleIndex = value; visible = value >= 0; tree?.RefreshView(); } }
        /// <summary>
        /// Width and MinWidth are only stored in this stub: the cells are laid out by text
        /// measurement in the node's line, unlike DevExpress, which sizes each column to its Width.
        /// </summary>
        public int Width { get; set; } = 75;
        public int MinWidth { get; set; } = 20;
        public int AbsoluteIndex => tree?.Columns.IndexOf(this) ?? -1;
        public RepositoryItem ColumnEdit { get; set; }
        public Data.UnboundColumnType UnboundType { get; set; }
        public FormatInfo Format { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public TreeListOptionsColumn OptionsColumn { get; } = new TreeListOptionsColumn();
        public TreeListOptionsColumnFilter OptionsFilter { get; } = new TreeListOptionsColumnFilter();
        /// <summary>
        /// SummaryFooter and its format are only stored in this stub, and no footer summary is
        /// computed or shown, unlike DevExpress.
        /// </summary>
        public SummaryItemType SummaryFooter { get; set; } = SummaryItemType.None;
        public string SummaryFooterStrFormat { get; set; }
        public bool AllNodesSummary { get; set; }
        public DevExpress.Data.ColumnSortOrder SortOrder { get; set; }
        public object Tag { get; set; }
        public TreeList TreeList => tree;
        public string GetCaption() => string.IsNullOrEmpty(Caption) ? FieldName : Caption;
        /// <summary>
        /// BestFit does nothing in this stub and leaves Width as it was, unlike DevExpress, which
        /// resizes the column to fit its header and cell contents.
        /// </summary>
        public void BestFit() { }
    }
    public class TreeListColumnCollection : Collection<TreeListColumn>
    {
        readonly TreeList tree;
        public TreeListColumnCollection(TreeList tree) { this.tree = tree; }
        public void AddRange(TreeListColumn[] columns) { foreach (var c in columns) Add(c); }
        public TreeListColumn Add() { var c = new TreeListColumn(); Add(c); return c; }
        public TreeListColumn AddField(string fieldName) { var c = new TreeListColumn { FieldName = fieldName, Caption = fieldName }; Add(c); return c; }
        public TreeListColumn AddVisible(string fieldName) { var c = AddField(fieldName); c.Visible = true; return c; }
        public TreeListColumn ColumnByFieldName(string fieldName) => this.FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase));
        public TreeListColumn ColumnByName(string name) => this.FirstOrDefault(c => c.Name == name);
        public TreeListColumn this[string fieldName] => ColumnByFieldName(fieldName);
        protected override void InsertItem(int index, TreeListColumn item) { item.tree = tree; base.InsertItem(index, item); tree.RefreshView(); }
        protected override void ClearItems() { base.ClearItems(); tree.RefreshView(); }
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListAutoFilterNode : TreeListNode { internal TreeListAutoFilterNode(int id, TreeListNodes owner) : base(id, owner) { } }
    public class TreeListNode
    {
        internal readonly Dictionary<object, object> Values = new Dictionary<object, object>();
        internal TreeNode View;
        bool expanded, isChecked, visible = true;
        internal TreeListNode(int id, TreeListNodes owner) { Id = id; Owner = owner; Nodes = new TreeListNodes(owner.TreeList, this); }
        public int Id { get; }
        internal TreeListNodes Owner { get; }
        public TreeList TreeList => Owner.TreeList;
        public TreeListNodes Nodes { get; }
        public TreeListNode ParentNode => Owner.ParentNode;
        public int Level => ParentNode == null ? 0 : ParentNode.Level + 1;
        public bool HasChildren => Nodes.Count > 0;
        public bool HasAsParent(TreeListNode node) { for (var p = ParentNode; p != null; p = p.ParentNode) if (p == node) return true; return false; }
        public TreeListNode FirstNode => Nodes.FirstNode;
        public TreeListNode LastNode => Nodes.LastNode;
        public TreeListNode NextNode { get { int i = Owner.IndexOf(this); return i + 1 < Owner.Count ? Owner[i + 1] : null; } }
        public TreeListNode PrevNode { get { int i = Owner.IndexOf(this); return i > 0 ? Owner[i - 1] : null; } }
        public TreeListNode NextVisibleNode => TreeList?.GetNextVisible(this);
        public TreeListNode RootNode => ParentNode == null ? this : ParentNode.RootNode;
        public int Index => Owner.IndexOf(this);
        public object Tag { get; set; }
        public object DataRecord { get; internal set; }
        public int ImageIndex { get; set; } = -1;
        public int SelectImageIndex { get; set; } = -1;
        public int StateImageIndex { get; set; } = -1;
        /// <summary>
        /// Setting Selected changes the tree list's selection list but raises no SelectionChanged
        /// in this stub, unlike DevExpress, which raises that event when a node's selection
        /// changes.
        /// </summary>
        public bool Selected { get => TreeList?.Selection.Contains(this) ?? false; set { if (TreeList == null) return; if (value) TreeList.Selection.Add(this); else TreeList.Selection.Remove(this); } }
        public bool Focused => TreeList?.FocusedNode == this;
        public bool Visible { get => visible; set { visible = value; TreeList?.RefreshView(); } }
        // Expanded inside an update: Mono then repaints the tree instead of scrolling its window, a scroll that
        // waits for an X event which the wait form's or splash screen's thread may take first, and hangs.
        public bool Expanded { get => expanded; set { expanded = value; if (View != null) { var tv = View.TreeView; tv?.BeginUpdate(); try { if (value) View.Expand(); else View.Collapse(); } finally { tv?.EndUpdate(); } } } }
        public bool Checked { get => isChecked; set { isChecked = value; if (View != null) View.Checked = value; } }
        public CheckState CheckState { get => isChecked ? CheckState.Checked : CheckState.Unchecked; set => Checked = value == CheckState.Checked; }
        public object this[object columnId] { get => GetValue(columnId); set => SetValue(columnId, value); }
        public object GetValue(object columnId)
        {
            var col = TreeList?.ResolveColumn(columnId);
            var key = (object)col?.FieldName ?? columnId;
            if (DataRecord != null && (col == null ? columnId is string : col.UnboundType == Data.UnboundColumnType.Bound))
            {
                var p = TypeDescriptor.GetProperties(DataRecord).Find(key as string ?? "", true);
                if (p != null) return p.GetValue(DataRecord);
            }
            if (key != null && Values.TryGetValue(key, out var v)) return v;
            if (columnId is int i && Values.TryGetValue(i, out v)) return v;
            return null;
        }
        public void SetValue(object columnId, object value)
        {
            var col = TreeList?.ResolveColumn(columnId);
            var key = (object)col?.FieldName ?? columnId;
            if (DataRecord != null && col != null)
            {
                var p = TypeDescriptor.GetProperties(DataRecord).Find(col.FieldName ?? "", true);
                if (p != null && !p.IsReadOnly) { p.SetValue(DataRecord, value); TreeList?.RefreshNode(this); return; }
            }
            if (key != null) Values[key] = value;
            TreeList?.RefreshNode(this);
        }
        public string GetDisplayText(object columnId)
        {
            var col = TreeList?.ResolveColumn(columnId);
            var v = GetValue(columnId);
            if (TreeList != null && col != null) v = TreeList.OnGetNodeDisplayValue(this, col, v);
            return col?.ColumnEdit != null ? col.ColumnEdit.GetDisplayText(v) : col != null ? col.Format.GetDisplayText(v) : Convert.ToString(v);
        }
        public void Expand() => Expanded = true;
        public void Collapse() => Expanded = false;
        public void ExpandAll() { Expanded = true; foreach (var n in Nodes) n.ExpandAll(); }
        public void CollapseAll() { Expanded = false; foreach (var n in Nodes) n.CollapseAll(); }
        public bool IsVisible => Visible;
        public override string ToString() => TreeList == null ? base.ToString() : TreeList.NodeText(this);
    }
    public class TreeListNodes : IEnumerable<TreeListNode>
    {
        readonly List<TreeListNode> list = new List<TreeListNode>();
        internal TreeListNodes(TreeList tree, TreeListNode parent) { TreeList = tree; ParentNode = parent; }
        public TreeList TreeList { get; }
        public TreeListNode ParentNode { get; }
        public int Count => list.Count;
        public TreeListNode this[int index] => list[index];
        public TreeListNode FirstNode => list.FirstOrDefault();
        public TreeListNode LastNode => list.LastOrDefault();
        public TreeListNode Add(object nodeData)
        {
            var n = new TreeListNode(TreeList.NextId(), this);
            if (nodeData is object[] values) { for (int i = 0; i < values.Length; i++) { var c = i < TreeList.Columns.Count ? TreeList.Columns[i] : null; n.Values[(object)c?.FieldName ?? i] = values[i]; } }
            else if (nodeData != null) n.DataRecord = nodeData;
            list.Add(n);
            TreeList.OnNodeAdded(n);
            return n;
        }
        internal void AddNode(TreeListNode n) { list.Add(n); }
        public int IndexOf(TreeListNode node) => list.IndexOf(node);
        public void Remove(TreeListNode node) { if (list.Remove(node)) TreeList.OnNodeRemoved(node); }
        public void RemoveAt(int index) => Remove(list[index]);
        public void Clear() { foreach (var n in list.ToList()) TreeList.OnNodeRemoved(n); list.Clear(); TreeList.RefreshView(); }
        public IEnumerator<TreeListNode> GetEnumerator() => list.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}

namespace DevExpress.XtraTreeList.Nodes.Operations
{
    public abstract class TreeListOperation
    {
        public abstract void Execute(TreeListNode node);
        public virtual bool NeedsVisitChildren(TreeListNode node) => true;
        public virtual bool CanContinueIteration(TreeListNode node) => true;
        public virtual void FinalizeOperation() { }
    }
    public class TreeListOperationAccumulateNodes : TreeListOperation
    {
        public List<TreeListNode> Nodes { get; } = new List<TreeListNode>();
        public override void Execute(TreeListNode node) => Nodes.Add(node);
    }
}

namespace DevExpress.XtraTreeList
{
    public enum SummaryItemType { Sum, Min, Max, Count, Average, Custom, None }
    public enum TreeListMultiSelectMode { RowSelect, CellSelect }
    public enum HitInfoType { None, Empty, Cell, Button, Column, ColumnEdge, RowIndicator, Row, StateImage, SelectImage, Check, SummaryFooter, HScrollBar, VScrollBar, SideBorder, FixedSideBorder }
    public enum TreeListMenuType { Column, Node, Summary, User }

    public enum TreeListEditorShowMode { Default, MouseDown, MouseUp, Click, MouseDownFocused, DoubleClick }
    public class TreeListOptionsBehavior { public TreeListEditorShowMode EditorShowMode { get; set; } public bool Editable { get; set; } = true; public bool ImmediateEditor { get; set; } = true; public bool ReadOnly { get; set; } public bool AllowExpandOnDblClick { get; set; } = true; public bool EnableFiltering { get; set; } public bool PopulateServiceColumns { get; set; } public bool AutoPopulateColumns { get; set; } = true; public bool AllowIndeterminateCheckState { get; set; } public bool AllowRecursiveNodeChecking { get; set; } public bool CloseEditorOnLostFocus { get; set; } = true; }
    public enum DragNodesMode { None, Standard, Advanced }
    public class TreeListOptionsView { public bool ShowColumns { get; set; } = true; public bool ShowIndicator { get; set; } = true; public bool ShowVertLines { get; set; } = true; public bool ShowHorzLines { get; set; } = true; public bool ShowButtons { get; set; } = true; public bool ShowRoot { get; set; } = true; public bool ShowCheckBoxes { get; set; } public bool ShowSummaryFooter { get; set; } public bool ShowFocusedFrame { get; set; } = true; public bool ShowPreview { get; set; } public bool AutoWidth { get; set; } = true; public bool EnableAppearanceEvenRow { get; set; } public bool EnableAppearanceOddRow { get; set; } public DefaultBoolean ShowTreeLines { get; set; } = DefaultBoolean.Default; public bool ShowIndentAsRowStyle { get; set; } public bool ShowAutoFilterRow { get; set; } }
    public class TreeListMultiSelection : List<TreeListNode> { }
    public class OptionsLayoutTreeList { public bool AddNewColumns { get; set; } = true; public bool RemoveOldColumns { get; set; } = true; public bool StoreAppearance { get; set; } }
    public class TreeListOptionsSelection { public bool MultiSelect { get; set; } public TreeListMultiSelectMode MultiSelectMode { get; set; } public bool EnableAppearanceFocusedCell { get; set; } = true; public bool EnableAppearanceFocusedRow { get; set; } = true; public bool InvertSelection { get; set; } public bool UseIndicatorForSelection { get; set; } public bool SelectNodesOnRightClick { get; set; } }
    public class TreeListOptionsCustomization { public bool AllowBandMoving { get; set; } = true; public bool AllowBandResizing { get; set; } = true; public bool AllowColumnMoving { get; set; } = true; public bool AllowColumnResizing { get; set; } = true; public bool AllowFilter { get; set; } = true; public bool AllowSort { get; set; } = true; public bool AllowQuickHideColumns { get; set; } = true; public bool ShowBandsInCustomizationForm { get; set; } = true; }
    public class TreeListOptionsFilter { public DefaultBoolean AllowAutoFilterConditionChange { get; set; } = DefaultBoolean.Default; public bool AllowColumnMRUFilterList { get; set; } = true; public bool AllowFilterEditor { get; set; } = true; public bool AllowMRUFilterList { get; set; } = true; }
    public class TreeListOptionsMenu { public bool EnableColumnMenu { get; set; } = true; public bool EnableFooterMenu { get; set; } = true; public bool EnableNodeMenu { get; set; } = true; public bool ShowAutoFilterRowItem { get; set; } = true; }
    public class TreeListOptionsPrint { public bool PrintTree { get; set; } = true; public bool PrintHorzLines { get; set; } public bool PrintVertLines { get; set; } public bool UsePrintStyles { get; set; } }
    public class TreeListAppearanceCollection
    {
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject Preview { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionRow { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
        public AppearanceObject OddRow { get; } = new AppearanceObject();
        public AppearanceObject TreeLine { get; } = new AppearanceObject();
    }

    public class FocusedNodeChangedEventArgs : EventArgs
    {
        public FocusedNodeChangedEventArgs(TreeListNode oldNode, TreeListNode node) { OldNode = oldNode; Node = node; }
        public TreeListNode OldNode { get; }
        public TreeListNode Node { get; }
    }
    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);
    public class BeforeFocusNodeEventArgs : EventArgs
    {
        public BeforeFocusNodeEventArgs(TreeListNode oldNode, TreeListNode node) { OldNode = oldNode; Node = node; }
        public TreeListNode OldNode { get; }
        public TreeListNode Node { get; }
        public bool CanFocus { get; set; } = true;
    }
    public delegate void BeforeFocusNodeEventHandler(object sender, BeforeFocusNodeEventArgs e);
    public class NodeEventArgs : EventArgs { public NodeEventArgs(TreeListNode node) { Node = node; } public TreeListNode Node { get; } }
    public delegate void NodeEventHandler(object sender, NodeEventArgs e);
    public class BeforeExpandEventArgs : NodeEventArgs { public BeforeExpandEventArgs(TreeListNode node) : base(node) { } public bool CanExpand { get; set; } = true; }
    public delegate void BeforeExpandEventHandler(object sender, BeforeExpandEventArgs e);
    public enum TreeListState { Regular, Editing, ColumnDragging, NodeDragging, Design }
    public class CellValueChangedEventArgs : NodeEventArgs { public CellValueChangedEventArgs(TreeListNode node, TreeListColumn column, object value) : base(node) { Column = column; Value = value; } public CellValueChangedEventArgs(TreeListColumn column, TreeListNode node, object value, bool changedByUser) : this(node, column, value) { } public TreeListColumn Column { get; } public object Value { get; } }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);
    public class CustomRowFilterEventArgs : NodeEventArgs { public CustomRowFilterEventArgs(TreeListNode node) : base(node) { Visible = node.Visible; } public object Row => Node.DataRecord; public bool Visible { get; set; } public bool Handled { get; set; } }
    public delegate void CustomRowFilterEventHandler(object sender, CustomRowFilterEventArgs e);
    public class GetCustomNodeCellStyleEventArgs : NodeEventArgs { public GetCustomNodeCellStyleEventArgs(TreeListNode node, TreeListColumn column, AppearanceObject appearance) : base(node) { Column = column; Appearance = appearance; } public TreeListColumn Column { get; } public AppearanceObject Appearance { get; } }
    public delegate void GetCustomNodeCellStyleEventHandler(object sender, GetCustomNodeCellStyleEventArgs e);
    public class CustomDrawNodeCellEventArgs : EventArgs
    {
        public TreeListNode Node { get; set; }
        public TreeListColumn Column { get; set; }
        public string CellText { get; set; }
        public object CellValue { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public Rectangle Bounds { get; set; }
        public Graphics Graphics { get; set; }
        public Utils.Drawing.GraphicsCache Cache { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void CustomDrawNodeCellEventHandler(object sender, CustomDrawNodeCellEventArgs e);
    public class CustomDrawNodeImagesEventArgs : EventArgs
    {
        public TreeListNode Node { get; set; }
        public int SelectImageIndex { get; set; } = -1;
        public int StateImageIndex { get; set; } = -1;
        public Rectangle SelectRect { get; set; }
        public Rectangle StateRect { get; set; }
        public Graphics Graphics { get; set; }
        public Utils.Drawing.GraphicsCache Cache { get; set; }
        public bool Handled { get; set; }
        public Point SelectImageLocation => SelectRect.Location;
        public void DefaultDraw() => Handled = true;
    }
    public delegate void CustomDrawNodeImagesEventHandler(object sender, CustomDrawNodeImagesEventArgs e);
    public class GetNodeDisplayValueEventArgs : EventArgs
    {
        public GetNodeDisplayValueEventArgs(TreeListColumn column, TreeListNode node) { Column = column; Node = node; }
        public TreeListColumn Column { get; }
        public TreeListNode Node { get; }
        public object Value { get; set; }
    }
    public delegate void GetNodeDisplayValueEventHandler(object sender, GetNodeDisplayValueEventArgs e);
    public class GetPreviewTextEventArgs : NodeEventArgs { public GetPreviewTextEventArgs(TreeListNode node) : base(node) { } public string PreviewText { get; set; } }
    public delegate void GetPreviewTextEventHandler(object sender, GetPreviewTextEventArgs e);
    public class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(Menu.TreeListMenu menu, Point point, TreeListHitInfo hitInfo) { Menu = menu; Point = point; HitInfo = hitInfo; }
        public Menu.TreeListMenu Menu { get; set; }
        public Point Point { get; }
        public TreeListHitInfo HitInfo { get; }
        public TreeListMenuType MenuType => Menu?.MenuType ?? TreeListMenuType.Node;
        public bool Allow { get; set; } = true;
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);
    public class TreeListHitInfo
    {
        public TreeListNode Node { get; set; }
        public TreeListColumn Column { get; set; }
        public HitInfoType HitInfoType { get; set; }
        public Point MousePoint { get; set; }
        public bool InRow => Node != null;
        public bool InRowCell => Node != null && HitInfoType == HitInfoType.Cell;
    }
    public class TreeListDragDropSource { }

    public class TreeList : Control, ISupportInitialize
    {
        public void BeginInit() => BeginUpdate();
        public void EndInit() => EndUpdate();
        readonly TreeView view = new TreeView { Dock = DockStyle.Fill, HideSelection = false, FullRowSelect = true, BorderStyle = System.Windows.Forms.BorderStyle.None };
        readonly Dictionary<int, TreeListNode> byId = new Dictionary<int, TreeListNode>();
        object dataSource;
        int nextId, updateCount;
        TreeListNode focused;
        bool syncing;
        public TreeList()
        {
            Columns = new TreeListColumnCollection(this);
            Nodes = new TreeListNodes(this, null);
            Controls.Add(view);
            // The tree view that takes the focus is the tree list's tab stop, as DevExpress's tree
            // list is one control: Tab lands in the tree, not on a wrapper that shows no focus.
            SetStyle(ControlStyles.Selectable, false);
            view.AfterSelect += (s, e) => { if (!syncing) { focusMoved = e.Action == TreeViewAction.ByMouse; FocusedNode = e.Node?.Tag as TreeListNode; } };
            view.BeforeSelect += (s, e) =>
            {
                if (syncing) return;
                var a = new BeforeFocusNodeEventArgs(focused, e.Node?.Tag as TreeListNode);
                BeforeFocusNode?.Invoke(this, a);
                e.Cancel = !a.CanFocus;
            };
            view.AfterExpand += (s, e) => { if (e.Node.Tag is TreeListNode n && !syncing) { n.Expanded = true; AfterExpand?.Invoke(this, new NodeEventArgs(n)); } };
            view.AfterCollapse += (s, e) => { if (e.Node.Tag is TreeListNode n && !syncing) { n.Expanded = false; AfterCollapse?.Invoke(this, new NodeEventArgs(n)); } };
            view.BeforeExpand += (s, e) => { if (e.Node.Tag is TreeListNode n && !syncing && BeforeExpand != null) { var a = new BeforeExpandEventArgs(n); BeforeExpand(this, a); e.Cancel = !a.CanExpand; } };
            view.AfterCheck += (s, e) => { if (e.Node.Tag is TreeListNode n && !syncing) { n.Checked = e.Node.Checked; AfterCheckNode?.Invoke(this, new NodeEventArgs(n)); } };
            view.NodeMouseClick += (s, e) =>
            {
                if (e.Button == MouseButtons.Right && OptionsSelection.SelectNodesOnRightClick) view.SelectedNode = e.Node;
                if (e.Button == MouseButtons.Right && PopupMenuShowing != null)
                {
                    var hi = CalcHitInfo(e.Location);
                    var menu = new Menu.TreeListMenu(this) { MenuType = TreeListMenuType.Node };
                    var a = new PopupMenuShowingEventArgs(menu, e.Location, hi);
                    PopupMenuShowing(this, a);
                    if (a.Allow && a.Menu != null && a.Menu.Items.Count > 0) a.Menu.ShowPopup(this, e.Location);
                }
            };
            view.Click += (s, e) => OnClick(e);
            view.DoubleClick += (s, e) => OnDoubleClick(e);
            view.MouseClick += (s, e) => OnMouseClick(e);
            view.MouseDown += (s, e) => OnMouseDown(e);
            view.MouseUp += (s, e) => OnMouseUp(e);
            view.MouseMove += (s, e) => OnMouseMove(e);
            view.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            view.KeyDown += (s, e) => OnKeyDown(e);
            view.KeyUp += (s, e) => OnKeyUp(e);
            view.KeyPress += (s, e) => OnKeyPress(e);
            view.ItemDrag += (s, e) => OnItemDrag(e);
            view.DragOver += (s, e) => OnDragOver(e);
            view.DragDrop += (s, e) => OnDragDrop(e);
            view.DragEnter += (s, e) => OnDragEnter(e);
        }
        public override bool AllowDrop { get => base.AllowDrop; set { base.AllowDrop = value; view.AllowDrop = value; } }
        public event ItemDragEventHandler ItemDrag;
        protected virtual void OnItemDrag(ItemDragEventArgs e) => ItemDrag?.Invoke(this, e);
        public TreeListColumnCollection Columns { get; }
        public TreeListNodes Nodes { get; }
        public TreeListMultiSelection Selection { get; } = new TreeListMultiSelection();
        public OptionsLayoutTreeList OptionsLayout { get; } = new OptionsLayoutTreeList();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public TreeListOptionsCustomization OptionsCustomization { get; } = new TreeListOptionsCustomization();
        public TreeListOptionsFilter OptionsFilter { get; } = new TreeListOptionsFilter();
        public TreeListOptionsMenu OptionsMenu { get; } = new TreeListOptionsMenu();
        public TreeListOptionsPrint OptionsPrint { get; } = new TreeListOptionsPrint();
        public TreeListAppearanceCollection Appearance { get; } = new TreeListAppearanceCollection();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public Rectangle CustomizationFormBounds { get; set; }
        public ImageList StateImageList { get => view.StateImageList; set => view.StateImageList = value; }
        public object SelectImageList { get => view.ImageList; set => view.ImageList = value as ImageList; }
        /// <summary>
        /// ToolTipController is only stored in this stub, and no tooltips are shown through it,
        /// unlike DevExpress.
        /// </summary>
        public ToolTipController ToolTipController { get; set; }
        public string KeyFieldName { get; set; } = "ID";
        public string ParentFieldName { get; set; } = "ParentID";
        public object RootValue { get; set; } = 0;
        public string PreviewFieldName { get; set; }
        public int TreeLevelWidth { get => view.Indent; set => view.Indent = Math.Max(1, value); }
        /// <summary>
        /// BorderStyle is only stored here. The inner TreeView is always created with no border,
        /// whatever value is set.
        /// </summary>
        public XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        TreeListColumn focusedColumn;
        public TreeListColumn FocusedColumn { get => focusedColumn ?? VisibleColumns.FirstOrDefault(); set => focusedColumn = value; }
        public IList<TreeListColumn> VisibleColumns => Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();
        public int VisibleColumnCount => VisibleColumns.Count;
        public int AllNodesCount => byId.Count;
        public NodesIterator NodesIterator => new NodesIterator(this);
        public object DataSource { get => dataSource; set { dataSource = value; RefreshDataSource(); } }
        public string DataMember { get; set; } = "";
        public event FocusedNodeChangedEventHandler FocusedNodeChanged;
        public event BeforeFocusNodeEventHandler BeforeFocusNode;
        public event NodeEventHandler AfterFocusNode;
        public event NodeEventHandler AfterExpand;
        public event NodeEventHandler AfterCollapse;
        public event BeforeExpandEventHandler BeforeExpand;
        public event NodeEventHandler AfterCheckNode;
        public event CellValueChangedEventHandler CellValueChanged;
        public event CellValueChangedEventHandler CellValueChanging;
        public event CustomRowFilterEventHandler CustomRowFilter;
        public event GetCustomNodeCellStyleEventHandler NodeCellStyle;
        /// <summary>
        /// This stub never raises CustomDrawNodeCell, because the TreeView draws each line itself.
        /// DevExpress raises it for each cell it draws.
        /// </summary>
        public event CustomDrawNodeCellEventHandler CustomDrawNodeCell;
        /// <summary>
        /// This stub never raises CustomDrawNodeImages either. DevExpress raises it as it draws
        /// each node's select and state images.
        /// </summary>
        public event CustomDrawNodeImagesEventHandler CustomDrawNodeImages;
        public event GetNodeDisplayValueEventHandler GetNodeDisplayValue;
        internal object OnGetNodeDisplayValue(TreeListNode n, TreeListColumn c, object v)
        {
            if (GetNodeDisplayValue == null) return v;
            var a = new GetNodeDisplayValueEventArgs(c, n) { Value = v };
            GetNodeDisplayValue(this, a);
            return a.Value;
        }
        public event GetPreviewTextEventHandler GetPreviewText;
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        public event CancelEventHandler ShowingEditor;
        public event EventHandler ShownEditor;
        public event EventHandler HiddenEditor;
        public event EventHandler SelectionChanged;

        internal int NextId() => nextId++;
        internal TreeListColumn ResolveColumn(object id)
        {
            if (id is TreeListColumn c) return c;
            if (id is string s) return Columns.ColumnByFieldName(s);
            if (id is int i && i >= 0 && i < Columns.Count) return Columns[i];
            return null;
        }
        internal string NodeText(TreeListNode n)
        {
            var cols = VisibleColumns;
            if (cols.Count == 0) cols = Columns.Take(1).ToList();
            var text = string.Join("   ", cols.Select(c => n.GetDisplayText(c)).Where(t => !string.IsNullOrEmpty(t)));
            if (GetPreviewText != null) { var a = new GetPreviewTextEventArgs(n); GetPreviewText(this, a); if (!string.IsNullOrEmpty(a.PreviewText)) text += " - " + a.PreviewText; }
            return text;
        }
        internal void OnNodeAdded(TreeListNode n) { byId[n.Id] = n; RefreshView(); }
        internal void OnNodeRemoved(TreeListNode n)
        {
            byId.Remove(n.Id);
            foreach (var c in n.Nodes.ToList()) OnNodeRemoved(c);
            Selection.Remove(n);
            if (focused == n) FocusedNode = null;
            RefreshView();
        }
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode) => (parentNode?.Nodes ?? Nodes).Add(nodeData);
        public TreeListNode AppendNode(object nodeData, int parentNodeId) => AppendNode(nodeData, FindNodeByID(parentNodeId));
        public virtual TreeListNode AppendNode(object nodeData, TreeListNode parentNode, object tag) { var n = AppendNode(nodeData, parentNode); n.Tag = tag; return n; }
        public void DeleteNode(TreeListNode node) => node?.Owner.Remove(node);
        public void ClearNodes() => Nodes.Clear();
        public TreeListNode FindNodeByID(int id) => byId.TryGetValue(id, out var n) ? n : null;
        public TreeListNode FindNodeByKeyID(object key) => byId.Values.FirstOrDefault(n => Equals(GetRecordValue(n.DataRecord, KeyFieldName), key));
        public TreeListNode FindNodeByFieldValue(string fieldName, object value) => byId.Values.FirstOrDefault(n => Equals(n.GetValue(fieldName), value));
        public TreeListNode FindNode(Predicate<TreeListNode> match) => byId.Values.FirstOrDefault(n => match(n));
        public object GetDataRecordByNode(TreeListNode node) => node?.DataRecord;
        public TreeListNode GetNodeByVisibleIndex(int index) { var all = VisibleNodes().ToList(); return index >= 0 && index < all.Count ? all[index] : null; }
        public int GetVisibleIndexByNode(TreeListNode node) => VisibleNodes().ToList().IndexOf(node);
        public int VisibleNodesCount => VisibleNodes().Count();
        public int FooterPanelHeight { get; set; } = -1;
        internal TreeListNode GetNextVisible(TreeListNode node) { var all = VisibleNodes().ToList(); int i = all.IndexOf(node); return i >= 0 && i + 1 < all.Count ? all[i + 1] : null; }
        IEnumerable<TreeListNode> VisibleNodes() { foreach (var n in Nodes) foreach (var x in Walk(n, true)) yield return x; }
        static IEnumerable<TreeListNode> Walk(TreeListNode n, bool onlyExpanded)
        {
            if (!n.Visible) yield break;
            yield return n;
            if (!onlyExpanded || n.Expanded) foreach (var c in n.Nodes) foreach (var x in Walk(c, onlyExpanded)) yield return x;
        }
        static object GetRecordValue(object record, string field)
        {
            if (record == null || string.IsNullOrEmpty(field)) return null;
            return TypeDescriptor.GetProperties(record).Find(field, true)?.GetValue(record);
        }
        public TreeListNode FocusedNode
        {
            get => focused;
            set
            {
                if (focused == value) return;
                // The editor open belongs to the node it was opened on: moving the focus closes it, posting into that node.
                CloseEditor();
                var old = focused;
                focused = value;
                // Moving the focus selects the focused node alone; with MultiSelect, Ctrl or Shift adds it to the selection.
                if (!OptionsSelection.MultiSelect || (Control.ModifierKeys & (Keys.Control | Keys.Shift)) == 0) Selection.Clear();
                if (value != null && !Selection.Contains(value)) Selection.Add(value);
                SelectionChanged?.Invoke(this, EventArgs.Empty);
                syncing = true;
                try { view.SelectedNode = value?.View; } finally { syncing = false; }
                FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(old, value));
                if (value != null) AfterFocusNode?.Invoke(this, new NodeEventArgs(value));
            }
        }
        public void SetFocusedNode(TreeListNode node) => FocusedNode = node;
        public void SelectNode(TreeListNode node) { if (!Selection.Contains(node)) Selection.Add(node); SelectionChanged?.Invoke(this, EventArgs.Empty); }
        public void UnselectNode(TreeListNode node) { Selection.Remove(node); SelectionChanged?.Invoke(this, EventArgs.Empty); }
        /// <summary>
        /// SetNodeIndex does nothing in this stub, so the node keeps its place among its siblings,
        /// unlike DevExpress, which moves the node to the given index within its parent's nodes.
        /// </summary>
        public void SetNodeIndex(TreeListNode node, int index) { }
        public int GetNodeIndex(TreeListNode node) => (node.ParentNode?.Nodes ?? Nodes).IndexOf(node);
        /// <summary>
        /// Each read returns a new view info whose rows take their bounds from the node's TreeView
        /// line at that moment, unlike DevExpress, where the view info holds the tree list's
        /// calculated layout.
        /// </summary>
        public global::DevExpress.XtraTreeList.ViewInfo.TreeListViewInfo ViewInfo => new global::DevExpress.XtraTreeList.ViewInfo.TreeListViewInfo();
        /// <summary>
        /// MoveNode does nothing in this stub, so the node stays under its old parent, unlike
        /// DevExpress, which moves the node and its children into the destination's nodes.
        /// </summary>
        public void MoveNode(TreeListNode node, TreeListNode destination) { }
        public void RefreshDataSource()
        {
            if (dataSource == null) { RefreshView(); return; }
            var list = ListBindingHelper.GetList(dataSource, DataMember) as IEnumerable;
            BeginUpdate();
            try
            {
                Nodes.Clear();
                byId.Clear();
                if (list == null) return;
                if (Columns.Count == 0 && OptionsBehavior.AutoPopulateColumns) PopulateColumns();
                var records = list.Cast<object>().ToList();
                var keyed = new Dictionary<object, TreeListNode>();
                var pending = new List<(object rec, object parent)>();
                foreach (var r in records) pending.Add((r, GetRecordValue(r, ParentFieldName)));
                bool progress = true;
                while (pending.Count > 0 && progress)
                {
                    progress = false;
                    foreach (var p in pending.ToList())
                    {
                        TreeListNode parent = null;
                        bool isRoot = p.parent == null || p.parent is DBNull || Equals(p.parent, RootValue) || !records.Any(r => Equals(GetRecordValue(r, KeyFieldName), p.parent));
                        if (!isRoot && !keyed.TryGetValue(p.parent, out parent)) continue;
                        var n = (parent?.Nodes ?? Nodes).Add(p.rec);
                        var key = GetRecordValue(p.rec, KeyFieldName);
                        if (key != null && !keyed.ContainsKey(key)) keyed[key] = n;
                        pending.Remove(p);
                        progress = true;
                    }
                }
            }
            finally { EndUpdate(); }
            // Once its data source has loaded, a tree list that holds nodes has the first focused;
            // one not yet shown loads, and so focuses, as it is shown.
            if (IsHandleCreated) FocusFirstNode();
        }
        public void PopulateColumns()
        {
            if (dataSource == null) return;
            int i = 0;
            foreach (PropertyDescriptor p in DevExpress.Data.ListHelper.ItemProperties(dataSource, DataMember))
            {
                // OptionsBehavior.PopulateServiceColumns is ignored here, and the key and parent
                // fields are always skipped, unlike DevExpress, which creates columns for them
                // when that option is on.
                if (p.Name == KeyFieldName || p.Name == ParentFieldName || !p.IsBrowsable) continue;
                Columns.Add(new TreeListColumn { FieldName = p.Name, Caption = p.DisplayName, Visible = true, VisibleIndex = i++ });
            }
        }
        public void BeginUpdate() => updateCount++;
        public void EndUpdate() { if (updateCount > 0) updateCount--; RefreshView(); }
        public void BeginUnboundLoad() => BeginUpdate();
        public void EndUnboundLoad() => EndUpdate();
        public void LockReloadNodes() => BeginUpdate();
        public void UnlockReloadNodes() => EndUpdate();
        public void ForceInitialize() => RefreshView();
        public void Refresh(bool reloadNodes) { if (reloadNodes) RefreshDataSource(); else RefreshView(); }
        public void ExpandAll() { foreach (var n in byId.Values) n.Expanded = true; }
        public void CollapseAll() { foreach (var n in byId.Values) n.Expanded = false; }
        public void ExpandToLevel(int level) { foreach (var n in byId.Values) n.Expanded = n.Level < level; }
        public void RefreshNode(TreeListNode node) { if (node?.View != null) node.View.Text = NodeText(node); }
        public void MakeNodeVisible(TreeListNode node) => node?.View?.EnsureVisible();
        // The in-place editor: a text edit over the focused node's cell (its column's text in the node's line). Enter
        // or leaving it posts its text to the node, Escape closes it; a click on a cell of the focused node opens it.
        XtraEditors.TextEdit editor;
        int editorShownAt;
        bool focusMoved, editOnMouseUp, leaving;
        public void PostEditor()
        {
            if (editor == null || FocusedNode == null) return;
            object value = editor.Text, old = FocusedNode.GetValue(FocusedColumn);
            if (old != null && !(old is string)) try { value = Convert.ChangeType(editor.Text, old.GetType()); } catch (Exception) { return; }
            FocusedNode.SetValue(FocusedColumn, value);
            RaiseCellValueChanged(FocusedNode, FocusedColumn, value);
        }
        public void CloseEditor() { PostEditor(); HideEditor(); }
        /// <summary>
        /// CancelCurrentEdit does nothing in this stub, unlike DevExpress, which cancels the
        /// pending changes to the focused node's data record.
        /// </summary>
        public void CancelCurrentEdit() { }
        public TreeListState State => editor != null ? TreeListState.Editing : TreeListState.Regular;
        public XtraEditors.BaseEdit ActiveEditor => editor;
        public object MenuManager { get; set; }
        public virtual void ShowEditor()
        {
            var node = FocusedNode; var column = FocusedColumn;
            if (editor != null || node?.View == null || column == null || !OptionsBehavior.Editable || OptionsBehavior.ReadOnly || !column.OptionsColumn.AllowEdit || column.OptionsColumn.ReadOnly) return;
            var a = new CancelEventArgs();
            ShowingEditor?.Invoke(this, a);
            if (a.Cancel) return;
            var cell = CellBounds(node, column);
            // The editor is always a plain text edit showing the cell's display text, whatever the
            // column's ColumnEdit is, unlike DevExpress, which opens the editor that the column's
            // repository item describes.
            editor = new XtraEditors.TextEdit { Bounds = new Rectangle(view.Left + cell.Left, view.Top + cell.Top, Math.Max(cell.Width + 24, 60), cell.Height + 4), Text = node.GetDisplayText(column) };
            editor.EditValueChanged += (s, e) => { if (editor != null) RaiseCellValueChanging(node, column, editor.Text); };
            editor.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) CloseEditor(); else if (e.KeyCode == Keys.Escape) HideEditor(); };
            editor.Leave += (s, e) => { if (OptionsBehavior.CloseEditorOnLostFocus) { leaving = true; CloseEditor(); } };
            // The column's editor takes only what its regular-expression mask accepts (the quantity's digits).
            if (column.ColumnEdit is RepositoryItemTextEdit edit && edit.Mask.MaskType == XtraEditors.Mask.MaskType.RegEx)
                editor.KeyPress += (s, e) => { var t = ((XtraEditors.TextEdit)s).MaskBox; if (!char.IsControl(e.KeyChar) && !System.Text.RegularExpressions.Regex.IsMatch(t.Text.Remove(t.SelectionStart, t.SelectionLength).Insert(t.SelectionStart, e.KeyChar.ToString()), "^(" + edit.Mask.EditMask + ")$")) e.Handled = true; };
            // A click on the editor as it has just opened is the second click of a double click on the node.
            editor.MouseDown += (s, e) => { if (Environment.TickCount - editorShownAt < SystemInformation.DoubleClickTime) { HideEditor(); OnMouseDoubleClick(new MouseEventArgs(e.Button, 2, editor?.Left ?? cell.Left, cell.Top + 2, 0)); } };
            Controls.Add(editor);
            editor.BringToFront();
            editor.Focus();
            editor.SelectAll();
            editorShownAt = Environment.TickCount;
            ShownEditor?.Invoke(this, EventArgs.Empty);
        }
        public void HideEditor()
        {
            var e = editor;
            if (e == null) return;
            editor = null;
            bool left = leaving && IsHandleCreated;
            if (!leaving) view.Focus();
            leaving = false;
            // An editor that lost the focus goes once the focus has moved on: Mono hands the focus to the
            // control clicked only while the control left still holds it.
            if (!left) Controls.Remove(e);
            HiddenEditor?.Invoke(this, EventArgs.Empty);
            if (left) BeginInvoke(new Action(() => { Controls.Remove(e); e.Dispose(); })); else e.Dispose();
        }
        // A column's cell in the node's line: from where its text begins to where the next column's text begins.
        Rectangle CellBounds(TreeListNode node, TreeListColumn column)
        {
            var b = node.View.Bounds;
            int left = b.Left, i = 0;
            var cells = VisibleColumns.Select(c => (c, text: node.GetDisplayText(c))).Where(x => !string.IsNullOrEmpty(x.text)).ToList();
            foreach (var (c, text) in cells)
            {
                int right = ++i < cells.Count ? left + TextRenderer.MeasureText(text + "   ", view.Font, Size.Empty, TextFormatFlags.NoPadding).Width : b.Right;
                if (c == column) return new Rectangle(left, b.Top, right - left, b.Height);
                left = right;
            }
            return new Rectangle(left, b.Top, 40, b.Height);
        }
        TreeListColumn ColumnAt(TreeListNode node, Point pt) => VisibleColumns.FirstOrDefault(c => { var r = CellBounds(node, c); return pt.X >= r.Left && pt.X < r.Right; });
        void FocusFirstNode() { if (focused == null && Nodes.Count > 0) FocusedNode = Nodes[0]; }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); FocusFirstNode(); }
        protected override void OnMouseDown(MouseEventArgs e)
        {
            // The node under the mouse was focused before this click (the tree view focuses it before it reports the press).
            editOnMouseUp = e.Button == MouseButtons.Left && e.Clicks == 1 && !focusMoved && GetNodeAt(e.Location) is TreeListNode n && n == FocusedNode && ColumnAt(n, e.Location) != null;
            // A click focuses the cell under the mouse: its node, and its column.
            if (e.Button == MouseButtons.Left && GetNodeAt(e.Location) is TreeListNode at && ColumnAt(at, e.Location) is TreeListColumn column) FocusedColumn = column;
            base.OnMouseDown(e);
        }
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            var node = GetNodeAt(e.Location);
            if (editOnMouseUp && node == FocusedNode && OptionsBehavior.EditorShowMode != TreeListEditorShowMode.DoubleClick) { FocusedColumn = ColumnAt(node, e.Location); ShowEditor(); }
            editOnMouseUp = focusMoved = false;
        }
        /// <summary>
        /// BestFitColumns does nothing in this stub, unlike DevExpress, which resizes every visible
        /// column to fit its contents.
        /// </summary>
        public void BestFitColumns() { }
        /// <summary>
        /// ShowPrintPreview does nothing in this stub, unlike DevExpress, which opens a print
        /// preview of the tree list.
        /// </summary>
        public void ShowPrintPreview() { }
        /// <summary>
        /// Print does nothing in this stub, unlike DevExpress, which sends the tree list to the
        /// printer.
        /// </summary>
        public void Print() { }
        internal void RaiseCellValueChanging(TreeListNode n, TreeListColumn c, object v) => CellValueChanging?.Invoke(this, new CellValueChangedEventArgs(n, c, v));
        internal void RaiseCellValueChanged(TreeListNode n, TreeListColumn c, object v) => CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(n, c, v));
        internal void RefreshView()
        {
            if (updateCount > 0) return;
            if (CustomRowFilter != null)
            {
                updateCount++;
                try
                {
                    foreach (var n in byId.Values.ToList())
                    {
                        var a = new CustomRowFilterEventArgs(n);
                        CustomRowFilter(this, a);
                        if (a.Handled) n.Visible = a.Visible;
                    }
                }
                finally { updateCount--; }
            }
            syncing = true;
            view.BeginUpdate();
            try
            {
                // Of the OptionsView settings, only ShowCheckBoxes, ShowRoot and ShowButtons reach
                // the TreeView. The others, such as ShowColumns, ShowIndicator and
                // ShowSummaryFooter, are only stored, and no column headers, indicator or footer
                // are drawn, unlike DevExpress.
                view.CheckBoxes = OptionsView.ShowCheckBoxes;
                view.ShowRootLines = OptionsView.ShowRoot;
                view.ShowPlusMinus = OptionsView.ShowButtons;
                view.Nodes.Clear();
                foreach (var n in Nodes) Build(view.Nodes, n);
                view.SelectedNode = focused?.View;
            }
            finally { view.EndUpdate(); syncing = false; }
        }
        void Build(TreeNodeCollection target, TreeListNode n)
        {
            if (!n.Visible) { n.View = null; return; }
            var tn = new TreeNode(NodeText(n)) { Tag = n, Checked = n.Checked, ImageIndex = n.SelectImageIndex, SelectedImageIndex = n.SelectImageIndex, StateImageIndex = n.StateImageIndex };
            // NodeCellStyle is raised once for each node, for its first visible column (or the
            // first column), and the colours and font it sets apply to the node's whole line.
            // DevExpress instead raises it for each cell and styles that cell alone.
            if (NodeCellStyle != null && Columns.Count > 0)
            {
                var a = new GetCustomNodeCellStyleEventArgs(n, VisibleColumns.FirstOrDefault() ?? Columns[0], new AppearanceObject());
                NodeCellStyle(this, a);
                if (!a.Appearance.ForeColor.IsEmpty) tn.ForeColor = a.Appearance.ForeColor;
                if (!a.Appearance.BackColor.IsEmpty) tn.BackColor = a.Appearance.BackColor;
                if (a.Appearance.Options.UseFont) tn.NodeFont = a.Appearance.Font;
            }
            n.View = tn;
            target.Add(tn);
            foreach (var c in n.Nodes) Build(tn.Nodes, c);
            if (n.Expanded) tn.Expand();
        }
        public TreeListHitInfo CalcHitInfo(Point pt)
        {
            var h = view.HitTest(pt);
            var n = h.Node?.Tag as TreeListNode;
            // Column is always the first visible column, whatever the point. DevExpress gives the
            // column under the point.
            var info = new TreeListHitInfo { Node = n, MousePoint = pt, Column = VisibleColumns.FirstOrDefault() };
            info.HitInfoType = n == null ? HitInfoType.Empty : (h.Location & (TreeViewHitTestLocations.PlusMinus)) != 0 ? HitInfoType.Button
                : (h.Location & TreeViewHitTestLocations.StateImage) != 0 ? HitInfoType.Check : (h.Location & TreeViewHitTestLocations.Image) != 0 ? HitInfoType.SelectImage : HitInfoType.Cell;
            return info;
        }
        public TreeListNode GetNodeAt(Point pt) => view.GetNodeAt(pt)?.Tag as TreeListNode;
        public TreeListNode GetNodeAt(int x, int y) => GetNodeAt(new Point(x, y));
    }

    public class NodesIterator
    {
        readonly TreeList tree;
        public NodesIterator(TreeList tree) { this.tree = tree; }
        public void DoLocal(Action<TreeListNode> operation, TreeListNodes nodes) { foreach (var n in nodes.ToList()) foreach (var x in Descendants(n).ToList()) operation(x); }
        public IEnumerable<TreeListNode> All { get { foreach (var n in tree.Nodes) foreach (var x in Descendants(n)) yield return x; } }
        static IEnumerable<TreeListNode> Descendants(TreeListNode n) { yield return n; foreach (var c in n.Nodes) foreach (var x in Descendants(c)) yield return x; }
        public void DoOperation(Nodes.Operations.TreeListOperation op) { foreach (var n in tree.Nodes) if (!Visit(n, op)) break; op.FinalizeOperation(); }
        public void DoLocalOperation(Nodes.Operations.TreeListOperation op, TreeListNodes nodes) { foreach (var n in nodes) if (!Visit(n, op)) break; op.FinalizeOperation(); }
        bool Visit(TreeListNode n, Nodes.Operations.TreeListOperation op)
        {
            if (!op.CanContinueIteration(n)) return false;
            op.Execute(n);
            if (op.NeedsVisitChildren(n)) foreach (var c in n.Nodes) if (!Visit(c, op)) return false;
            return true;
        }
    }
}

namespace DevExpress.XtraTreeList.Menu
{
    public class TreeListMenu : Utils.Menu.DXPopupMenu
    {
        public TreeListMenu(TreeList tree) { TreeList = tree; }
        public TreeList TreeList { get; }
        public TreeListMenuType MenuType { get; set; }
        public void Show(Point pos) => ShowPopup(TreeList, pos);
    }
}
namespace DevExpress.XtraTreeList.ViewInfo
{
    public class RowInfo { public Rectangle Bounds { get; set; } public Nodes.TreeListNode Node { get; set; } }
    public class TreeListViewInfo { public RowsInfoCollection RowsInfo { get; } = new RowsInfoCollection(); }
    public class RowsInfoCollection { public RowInfo this[Nodes.TreeListNode node] => new RowInfo { Node = node, Bounds = node?.View?.Bounds ?? Rectangle.Empty }; }
}
namespace DevExpress.XtraTreeList.Localization { public class TreeListLocalizer { public static TreeListLocalizer Active { get; set; } = new TreeListLocalizer(); } }
