// Stand-in for DevExpress WinForms 22.2: DevExpress.XtraBars (bar manager, bars, items, popup menus),
// DevExpress.XtraBars.Docking (dock manager and panels) and DevExpress.XtraBars.Ribbon (the gallery
// control). Bars show as ToolStrips docked on their form, popup menus as ContextMenuStrips; their
// items raise ItemClick. Dock panels are docked panels with a caption.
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

namespace DevExpress.XtraBars
{
    /// <summary>
    /// Bar items become ToolStrip items only when BarManager.Build runs, once, after the form's
    /// handle is created or on ForceInitialize. Each bar then gets a strip, and BarManager.Fill
    /// builds its items from the bar's LinksPersistInfo if that has entries, or else from its
    /// ItemLinks. Fill skips null or hidden links and puts a separator before a link that begins a
    /// group. Each item keeps every view it has created and rewrites them all when its caption,
    /// image, state or visibility changes. A click goes to the item's OnClick, which toggles check
    /// state and then raises ItemPress, ItemClick and the manager's ItemClick; gallery groups and
    /// items report their changes to the control, which rebuilds its buttons.
    /// </summary>
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarButtonStyle { Default, DropDown, Check, CheckDropDown }
    public enum BarCanDockStyle { None = 0, Floating = 1, Top = 2, Left = 4, Bottom = 8, Right = 16, Standalone = 32, All = 63 }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    [Flags] public enum BarLinkUserDefines { None = 0, PaintStyle = 1, Width = 2, Caption = 4, Glyph = 8, KeyTip = 16 }
    public enum BarMenuMerge { Add, MergeItems, Replace, Remove }
    public enum BarStaticItemSize { None, Content, Spring }

    public class BarShortcut
    {
        public BarShortcut() { }
        public BarShortcut(Keys key) { Key = key; }
        /// <summary>
        /// The second key is dropped here, whereas DevExpress keeps it as SecondKey for a two-key
        /// shortcut.
        /// </summary>
        public BarShortcut(Keys key, Keys secondKey) { Key = key; }
        public BarShortcut(Shortcut shortcut) { Key = (Keys)shortcut; }
        public Keys Key { get; set; }
        public static BarShortcut Empty => new BarShortcut();
        public override string ToString() => Key == Keys.None ? "" : Key.ToString();
    }
    public class BarItemImageOptions { public Image Image { get; set; } public Image LargeImage { get; set; } public int ImageIndex { get; set; } = -1; public object SvgImage { get; set; } }
    public class BarItemAppearances
    {
        public AppearanceObject Normal { get; } = new AppearanceObject();
        public AppearanceObject Hovered { get; } = new AppearanceObject();
        public AppearanceObject Pressed { get; } = new AppearanceObject();
        public AppearanceObject Disabled { get; } = new AppearanceObject();
    }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
        public bool Cancel { get; set; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public class BarItem : Component
    {
        string caption = "";
        BarItemVisibility visibility;
        bool enabled = true;
        internal readonly List<ToolStripItem> Views = new List<ToolStripItem>();
        public BarItem() { }
        public BarManager Manager { get; set; }
        public string Name { get; set; } = "";
        public int Id { get; set; } = -1;
        public string Caption { get => caption; set { caption = value ?? ""; Update(); } }
        public string Hint { get; set; }
        public object Tag { get; set; }
        public bool Enabled { get => enabled; set { enabled = value; Update(); } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; Update(); } }
        public Image Glyph { get => ImageOptions.Image; set { ImageOptions.Image = value; Update(); } }
        public Image LargeGlyph { get => ImageOptions.LargeImage; set => ImageOptions.LargeImage = value; }
        public int ImageIndex { get => ImageOptions.ImageIndex; set => ImageOptions.ImageIndex = value; }
        public BarItemImageOptions ImageOptions { get; } = new BarItemImageOptions();
        public BarItemAppearances ItemAppearance { get; } = new BarItemAppearances();
        public AppearanceObject Appearance => ItemAppearance.Normal;
        public BarShortcut ItemShortcut { get; set; } = BarShortcut.Empty;
        public BarItemPaintStyle PaintStyle { get; set; }
        public BarItemLinkAlignment Alignment { get; set; }
        public BarMenuMerge MergeType { get; set; }
        public int MergeOrder { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public string Description { get; set; }
        public BarItemLinkCollection Links { get; } = new BarItemLinkCollection(null);
        public event ItemClickEventHandler ItemClick;
        public event ItemClickEventHandler ItemPress;
        /// <summary>
        /// Nothing in this stub raises ItemDoubleClick; DevExpress raises it when a link is
        /// double-clicked.
        /// </summary>
        public event ItemClickEventHandler ItemDoubleClick;
        public void PerformClick() => OnClick(null);
        protected internal virtual void OnClick(BarItemLink link)
        {
            var e = new ItemClickEventArgs(this, link);
            ItemPress?.Invoke(this, e);
            ItemClick?.Invoke(this, e);
            Manager?.RaiseItemClick(e);
        }
        internal bool IsVisible => visibility != BarItemVisibility.Never && visibility != BarItemVisibility.OnlyInCustomizing;
        internal virtual ToolStripItem CreateView(bool inMenu)
        {
            var i = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            i.Click += (s, e) => OnClick(null);
            return Register(i);
        }
        protected ToolStripItem Register(ToolStripItem i) { Views.Add(i); UpdateView(i); return i; }
        protected void Update() { foreach (var v in Views) UpdateView(v); }
        protected virtual void UpdateView(ToolStripItem v)
        {
            v.Text = caption;
            v.Image = ImageOptions.Image;
            v.Enabled = enabled;
            v.Visible = IsVisible;
            v.ToolTipText = SuperTip?.ToString() ?? Hint;
            v.Alignment = Alignment == BarItemLinkAlignment.Right ? ToolStripItemAlignment.Right : ToolStripItemAlignment.Left;
            v.DisplayStyle = v.Image == null || PaintStyle == BarItemPaintStyle.CaptionGlyph || v is ToolStripMenuItem ? ToolStripItemDisplayStyle.ImageAndText
                : PaintStyle == BarItemPaintStyle.Caption ? ToolStripItemDisplayStyle.Text : ToolStripItemDisplayStyle.Image;
        }
        public void Refresh() => Update();
        public void ResetSuperTip() => SuperTip = null;
    }
    public class BarBaseButtonItem : BarItem { }
    public class BarButtonItem : BarBaseButtonItem
    {
        bool down;
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Manager = manager; Caption = caption; manager?.Items.Add(this); }
        public BarButtonItem(BarManager manager, string caption, int imageIndex) : this(manager, caption) { ImageIndex = imageIndex; }
        public BarButtonStyle ButtonStyle { get; set; }
        public int GroupIndex { get; set; }
        public bool AllowAllUp { get; set; }
        public bool ActAsDropDown { get; set; }
        public PopupMenu DropDownControl { get; set; }
        public string ShortcutKeyDisplayString { get; set; }
        public bool DropDownEnabled { get; set; } = true;
        public bool Down { get => down; set { if (down == value) return; down = value; Update(); DownChanged?.Invoke(this, new ItemClickEventArgs(this, null)); } }
        public event ItemClickEventHandler DownChanged;
        protected internal override void OnClick(BarItemLink link)
        {
            if (ButtonStyle == BarButtonStyle.Check || ButtonStyle == BarButtonStyle.CheckDropDown)
            {
                if (GroupIndex > 0 && Manager != null)
                {
                    if (!Down) { foreach (var o in Manager.Items.OfType<BarButtonItem>()) if (o != this && o.GroupIndex == GroupIndex) o.Down = false; Down = true; }
                    else if (AllowAllUp) Down = false;
                }
                else Down = !Down;
            }
            base.OnClick(link);
        }
        internal override ToolStripItem CreateView(bool inMenu)
        {
            if (DropDownControl == null || ButtonStyle == BarButtonStyle.Default) return base.CreateView(inMenu);
            var b = new ToolStripSplitButton();
            b.ButtonClick += (s, e) => { if (ActAsDropDown) b.ShowDropDown(); else OnClick(null); };
            b.DropDownOpening += (s, e) => DropDownControl.FillMenu(b.DropDownItems);
            b.DropDownItems.Add(new ToolStripSeparator());
            return Register(b);
        }
        protected override void UpdateView(ToolStripItem v)
        {
            base.UpdateView(v);
            if (v is ToolStripButton tb) tb.Checked = down;
            if (v is ToolStripMenuItem mi) mi.Checked = down;
        }
    }
    public class BarLargeButtonItem : BarButtonItem { public Size MinSize { get; set; } }
    public class BarCheckItem : BarItem
    {
        bool isChecked;
        public BarCheckItem() { }
        public BarCheckItem(BarManager manager, bool check) { Manager = manager; isChecked = check; }
        public bool Checked { get => isChecked; set { if (isChecked == value) return; isChecked = value; Update(); CheckedChanged?.Invoke(this, new ItemClickEventArgs(this, null)); } }
        public int GroupIndex { get; set; }
        public bool AllowAllUp { get; set; }
        public event ItemClickEventHandler CheckedChanged;
        protected internal override void OnClick(BarItemLink link)
        {
            if (GroupIndex > 0 && Manager != null)
            {
                if (!Checked) { foreach (var o in Manager.Items.OfType<BarCheckItem>()) if (o != this && o.GroupIndex == GroupIndex) o.Checked = false; Checked = true; }
                else if (AllowAllUp) Checked = false;
            }
            else Checked = !Checked;
            base.OnClick(link);
        }
        protected override void UpdateView(ToolStripItem v)
        {
            base.UpdateView(v);
            if (v is ToolStripButton tb) tb.Checked = isChecked;
            if (v is ToolStripMenuItem mi) mi.Checked = isChecked;
        }
    }
    public class BarStaticItem : BarItem
    {
        public BarStaticItemSize AutoSize { get; set; } = BarStaticItemSize.Content;
        public XtraEditors.Controls.BorderStyles Border { get; set; }
        /// <summary>
        /// The view is a plain label that ignores AutoSize, Width and Border, so Spring does not
        /// stretch it over the bar's free space as it does in DevExpress.
        /// </summary>
        public int Width { get; set; }
        public StringAlignment TextAlignment { get; set; }
        internal override ToolStripItem CreateView(bool inMenu) => Register(new ToolStripLabel());
    }
    public class BarHeaderItem : BarStaticItem { }
    public class BarEditItem : BarItem
    {
        object editValue;
        public BarEditItem() { }
        public BarEditItem(BarManager manager, RepositoryItem edit) { Manager = manager; Edit = edit; }
        public RepositoryItem Edit { get; set; }
        public int EditWidth { get; set; } = 100;
        public bool CanOpenEdit => Edit != null && Enabled;
        public int EditHeight { get; set; }
        public object EditValue
        {
            get => editValue;
            set { if (Equals(editValue, value)) return; editValue = value; foreach (var v in Views.OfType<ToolStripControlHost>()) if (v.Control is XtraEditors.BaseEdit be) be.EditValue = value; EditValueChanged?.Invoke(this, EventArgs.Empty); }
        }
        public event EventHandler EditValueChanged;
        public event EventHandler ShownEditor;
        public event EventHandler HiddenEditor;
        internal override ToolStripItem CreateView(bool inMenu)
        {
            if (Edit == null) return base.CreateView(inMenu);
            var editor = Edit.CreateEditor();
            editor.Properties.Assign(Edit);
            editor.EditValue = editValue;
            editor.Width = EditWidth;
            editor.EditValueChanged += (s, e) => EditValue = editor.EditValue;
            var host = new ToolStripControlHost(editor) { AutoSize = false, Width = EditWidth };
            return Register(host);
        }
        protected override void UpdateView(ToolStripItem v) { v.Enabled = Enabled; v.Visible = IsVisible; }
    }
    public class BarSubItem : BarItem
    {
        public BarSubItem() { ItemLinksCore = new BarItemLinkCollection(this); }
        public BarSubItem(BarManager manager, string caption) : this() { Manager = manager; Caption = caption; }
        internal BarItemLinkCollection ItemLinksCore;
        public BarItemLinkCollection ItemLinks => ItemLinksCore;
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarMenuAppearance MenuAppearance { get; } = new BarMenuAppearance();
        public bool AllowDrawArrow { get; set; } = true;
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) ItemLinks.Add(i); }
        public void ClearLinks() => ItemLinks.Clear();
        internal override ToolStripItem CreateView(bool inMenu)
        {
            var m = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            m.DropDownOpening += (s, e) => { Popup?.Invoke(this, EventArgs.Empty); BarManager.Fill(m.DropDownItems, ItemLinks, LinksPersistInfo, true); };
            m.DropDownClosed += (s, e) => CloseUp?.Invoke(this, EventArgs.Empty);
            m.DropDownItems.Add(new ToolStripSeparator());
            return Register(m);
        }
    }
    public class BarMenuAppearance { public AppearanceObject Menu { get; } = new AppearanceObject(); public AppearanceObject MenuBar { get; } = new AppearanceObject(); }
    public class BarToolbarsListItem : BarSubItem
    {
        /// <summary>
        /// Here it opens only the links added to it, while in DevExpress it lists the manager's
        /// bars and dock panels so they can be shown or hidden.
        /// </summary>
        public bool ShowCustomizationItem { get; set; }
        public bool ShowToolbars { get; set; } = true;
        public bool ShowDockPanels { get; set; } = true;
    }
    public class BarLinkContainerItem : BarSubItem { }
    public class BarListItem : BarItem
    {
        /// <summary>
        /// The strings are never shown: the item appears as a single button and nothing in this
        /// stub calls RaiseListItemClick, whereas DevExpress lists each string as its own link and
        /// raises ListItemClick with its index.
        /// </summary>
        public List<string> Strings { get; } = new List<string>();
        public int ItemIndex { get; set; } = -1;
        public bool ShowChecks { get; set; }
        public event ListItemClickEventHandler ListItemClick;
        internal void RaiseListItemClick(int index) => ListItemClick?.Invoke(this, new ListItemClickEventArgs(index));
    }
    public class ListItemClickEventArgs : EventArgs { public ListItemClickEventArgs(int i) { Index = i; } public int Index { get; } }
    public delegate void ListItemClickEventHandler(object sender, ListItemClickEventArgs e);

    public class BarBaseButtonItemLink : BarItemLink
    {
        internal BarBaseButtonItemLink(BarItem item) : base(item) { }
        public new BarButtonItem Item => (BarButtonItem)base.Item;
    }
    public class BarButtonItemLink : BarBaseButtonItemLink { internal BarButtonItemLink(BarItem item) : base(item) { } }
    public class BarItemLink
    {
        internal BarItemLink(BarItem item) { Item = item; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; } = true;
        public string Caption { get => Item.Caption; set => Item.Caption = value; }
        public BarItemPaintStyle PaintStyle { get; set; }
        public BarLinkUserDefines UserDefine { get; set; }
        public int Width { get; set; }
        public object Data { get; set; }
        public bool Enabled => Item.Enabled;
        /// <summary>
        /// Does nothing in this stub; in DevExpress it moves keyboard focus to the link.
        /// </summary>
        public void Focus() { }
    }
    public class BarItemLinkCollection : Collection<BarItemLink>
    {
        readonly object owner;
        public BarItemLinkCollection(object owner) { this.owner = owner; }
        public BarItemLink Add(BarItem item) { var l = item is BarButtonItem ? new BarButtonItemLink(item) : new BarItemLink(item); Add(l); return l; }
        public BarItemLink Add(BarItem item, bool beginGroup) { var l = Add(item); l.BeginGroup = beginGroup; return l; }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        public BarItemLink Insert(int index, BarItem item) { var l = item is BarButtonItem ? new BarButtonItemLink(item) : new BarItemLink(item); Insert(index, l); return l; }
        public void Remove(BarItem item) { var l = this.FirstOrDefault(x => x.Item == item); if (l != null) Remove(l); }
        protected override void InsertItem(int index, BarItemLink item) { base.InsertItem(index, item); (owner as Bar)?.Rebuild(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); (owner as Bar)?.Rebuild(); }
        protected override void ClearItems() { base.ClearItems(); (owner as Bar)?.Rebuild(); }
    }
    public class LinkPersistInfo
    {
        public LinkPersistInfo() { }
        public LinkPersistInfo(BarItem item) { Item = item; }
        public LinkPersistInfo(BarItem item, bool beginGroup) : this(item) { BeginGroup = beginGroup; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, bool visible, BarItem item, bool beginGroup) : this(item, beginGroup) { UserDefine = userDefine; Visible = visible; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, BarItemPaintStyle paintStyle) : this(item) { UserDefine = userDefine; PaintStyle = paintStyle; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, bool beginGroup, BarItemPaintStyle paintStyle) : this(item, beginGroup) { UserDefine = userDefine; PaintStyle = paintStyle; }
        /// <summary>
        /// The caption, mostRecentlyUsed, width and glyph arguments are ignored here, and so are
        /// the key tips in the longer overload, while DevExpress stores them on the link.
        /// </summary>
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool mostRecentlyUsed, bool visible, int width, Image glyph, BarItemPaintStyle paintStyle)
            : this(item, beginGroup) { UserDefine = userDefine; Visible = visible; PaintStyle = paintStyle; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool mostRecentlyUsed, bool visible, int width, Image glyph, BarItemPaintStyle paintStyle, string keyTip, string dropDownKeyTip)
            : this(userDefine, item, caption, beginGroup, mostRecentlyUsed, visible, width, glyph, paintStyle) { }
        public BarItem Item { get; set; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; } = true;
        public BarLinkUserDefines UserDefine { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
    }
    public class LinksInfo : Collection<LinkPersistInfo>
    {
        internal event EventHandler Changed;
        public void AddRange(LinkPersistInfo[] links) { foreach (var l in links) Add(l); Changed?.Invoke(this, EventArgs.Empty); }
    }

    public class BarOptions
    {
        public bool AllowQuickCustomization { get; set; } = true;
        public bool DisableCustomization { get; set; }
        public bool DrawDragBorder { get; set; } = true;
        public bool UseWholeRow { get; set; }
        public bool MultiLine { get; set; }
        public bool DrawBorder { get; set; } = true;
        public bool DisableClose { get; set; }
        public bool AllowDelete { get; set; }
        public bool DrawSizeGrip { get; set; }
    }
    public class Bar : Component
    {
        BarManager manager;
        internal ToolStrip Strip;
        bool visible = true;
        public Bar() { ItemLinks = new BarItemLinkCollection(this); LinksPersistInfo.Changed += (s, e) => Rebuild(); }
        public Bar(BarManager manager) : this() { Manager = manager; }
        public Bar(BarManager manager, string name) : this(manager) { BarName = name; Text = name; }
        public BarManager Manager { get => manager; set { manager = value; if (value != null && !value.Bars.Contains(this)) value.Bars.Add(this); } }
        public string BarName { get; set; }
        public string Text { get; set; }
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; } = BarDockStyle.Top;
        public BarCanDockStyle CanDockStyle { get; set; } = BarCanDockStyle.All;
        public BarOptions OptionsBar { get; } = new BarOptions();
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public Point FloatLocation { get; set; }
        public Size FloatSize { get; set; }
        public StandaloneBarDockControl StandaloneBarDockControl { get; set; }
        public bool IsMainMenu => manager?.MainMenu == this;
        public bool IsStatusBar => manager?.StatusBar == this;
        public bool Visible { get => visible; set { visible = value; if (Strip != null) Strip.Visible = value; } }
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) ItemLinks.Add(i); }
        public void ClearLinks() => ItemLinks.Clear();
        internal void Rebuild()
        {
            if (Strip == null) return;
            Strip.Items.Clear();
            BarManager.Fill(Strip.Items, ItemLinks, LinksPersistInfo, Strip is MenuStrip);
        }
        internal ToolStrip CreateStrip()
        {
            Strip = IsMainMenu ? new MenuStrip() : IsStatusBar ? (ToolStrip)new StatusStrip() : new ToolStrip();
            Strip.Text = Text;
            Strip.Visible = visible;
            Strip.Dock = DockStyle == BarDockStyle.Bottom ? System.Windows.Forms.DockStyle.Bottom : DockStyle == BarDockStyle.Left ? System.Windows.Forms.DockStyle.Left
                : DockStyle == BarDockStyle.Right ? System.Windows.Forms.DockStyle.Right : System.Windows.Forms.DockStyle.Top;
            Rebuild();
            return Strip;
        }
    }
    public class Bars : Collection<Bar>
    {
        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }
        public Bar this[string name] => this.FirstOrDefault(b => b.BarName == name);
    }
    public class BarItems : Collection<BarItem>
    {
        readonly BarManager manager;
        public BarItems(BarManager manager) { this.manager = manager; }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        public BarItem this[string name] => this.FirstOrDefault(i => i.Name == name);
        protected override void InsertItem(int index, BarItem item) { if (Contains(item)) return; item.Manager = manager; base.InsertItem(index, item); }
    }

    public class BarDockControl : Control
    {
        public BarDockControl() { }
        public BarManager Manager { get; set; }
    }
    public class StandaloneBarDockControl : Panel
    {
        public BarManager Manager { get; set; }
    }
    public class BarDockControls : Collection<BarDockControl>
    {
        public void AddRange(BarDockControl[] controls) { foreach (var c in controls) Add(c); }
    }
    public class BarAndDockingController : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public BarAndDockingController() { }
        public BarAndDockingController(IContainer container) { container?.Add(this); }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public string PaintStyleName { get; set; }
        public BarAndDockingControllerPropertiesBar PropertiesBar { get; } = new BarAndDockingControllerPropertiesBar();
        public static BarAndDockingController Default { get; } = new BarAndDockingController();
        public Styles.BarManagerPaintStyleCollection PaintStyles { get; } = new Styles.BarManagerPaintStyleCollection();
    }
    public class BarAndDockingControllerPropertiesBar { public bool AllowLinkLighting { get; set; } public DefaultBoolean ScaleIcons { get; set; } = DefaultBoolean.Default; }

    public class BarManager : Component, ISupportInitialize
    {
        Control form;
        bool built;
        public BarManager() { Items = new BarItems(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }
        public Bars Bars { get; } = new Bars();
        public BarItems Items { get; }
        public BarDockControls DockControls { get; } = new BarDockControls();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public Docking.DockManager DockManager { get; set; }
        public BarAndDockingController Controller { get; set; }
        public object Images { get; set; }
        public object LargeImages { get; set; }
        public int MaxItemId { get; set; }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowShowToolbarsPopup { get; set; } = true;
        public bool AllowMoveBarOnToolbar { get; set; } = true;
        public bool ShowScreenTipsInToolbars { get; set; } = true;
        public bool ShowFullMenus { get; set; }
        public bool AllowItemAnimatedHighlighting { get; set; }
        public Bar MainMenu { get; set; }
        public Bar StatusBar { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public event ItemClickEventHandler ItemClick;
        internal void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);
        public Control Form
        {
            get => form;
            set
            {
                form = value;
                if (value == null) return;
                if (value.IsHandleCreated) Build(); else value.HandleCreated += (s, e) => Build();
            }
        }
        public void BeginUpdate() { }
        public void EndUpdate() { }
        public void BeginInit() { }
        public void EndInit() { }
        public void ForceInitialize() => Build();
        void Build()
        {
            if (built || form == null) return;
            // Because the flag is set here, bars added after the first build never get a strip,
            // unlike in DevExpress, where bars added at runtime are shown; floating bars are also
            // placed as docked strips here.
            built = true;
            foreach (var b in Bars.OrderByDescending(b => b.DockRow))
            {
                var strip = b.CreateStrip();
                if (b.DockStyle == BarDockStyle.Standalone && b.StandaloneBarDockControl != null) { strip.Dock = System.Windows.Forms.DockStyle.Fill; b.StandaloneBarDockControl.Controls.Add(strip); }
                else { form.Controls.Add(strip); strip.SendToBack(); }
            }
            foreach (var d in DockControls) d.Visible = false;
        }
        internal static void Fill(ToolStripItemCollection target, IList<BarItemLink> links, LinksInfo persist, bool inMenu)
        {
            target.Clear();
            IEnumerable<(BarItem item, bool group, bool visible)> all = persist.Count > 0
                ? persist.Select(p => (p.Item, p.BeginGroup, p.Visible))
                : links.Select(l => (l.Item, l.BeginGroup, l.Visible));
            foreach (var (item, group, visible) in all)
            {
                if (item == null || !visible) continue;
                if (group && target.Count > 0) target.Add(new ToolStripSeparator());
                target.Add(item.CreateView(inMenu));
            }
        }
        public void SetPopupContextMenu(Control control, PopupMenu menu)
        {
            if (control == null) return;
            control.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right) menu?.ShowPopup(control.PointToScreen(e.Location)); };
        }
        /// <summary>
        /// Always returns null in this stub, even after SetPopupContextMenu, whereas DevExpress
        /// returns the menu that was assigned to the control.
        /// </summary>
        public PopupMenu GetPopupContextMenu(Control control) => null;
        /// <summary>
        /// These four layout methods do nothing here, so no layout is written or restored, while
        /// DevExpress saves and loads bar layouts to XML and the registry.
        /// </summary>
        public void SaveLayoutToXml(string path) { }
        public void RestoreLayoutFromXml(string path) { }
        public void SaveToRegistry(string path) { }
        public void RestoreFromRegistry(string path) { }
    }

    public class PopupMenu : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        ContextMenuStrip strip;
        public PopupMenu() { ItemLinks = new BarItemLinkCollection(this); }
        public PopupMenu(IContainer container) : this() { container?.Add(this); }
        public PopupMenu(BarManager manager) : this() { Manager = manager; }
        public BarManager Manager { get; set; }
        public string Name { get; set; }
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarMenuAppearance MenuAppearance { get; } = new BarMenuAppearance();
        public bool Visible => strip != null && strip.Visible;
        public event CancelEventHandler BeforePopup;
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) ItemLinks.Add(i); }
        public void ClearLinks() => ItemLinks.Clear();
        protected virtual void OnBeforePopup(CancelEventArgs e) => BeforePopup?.Invoke(this, e);
        internal void FillMenu(ToolStripItemCollection items) => BarManager.Fill(items, ItemLinks, LinksPersistInfo, true);
        public void ShowPopup(Point screenPoint)
        {
            var e = new CancelEventArgs();
            OnBeforePopup(e);
            if (e.Cancel) return;
            strip?.Dispose();
            strip = new ContextMenuStrip();
            strip.Closed += (s, a) => CloseUp?.Invoke(this, EventArgs.Empty);
            Popup?.Invoke(this, EventArgs.Empty);
            FillMenu(strip.Items);
            strip.Show(screenPoint);
        }
        public void ShowPopup(BarManager manager, Point screenPoint) { Manager = manager; ShowPopup(screenPoint); }
        public void HidePopup() => strip?.Close();
        protected override void Dispose(bool disposing) { if (disposing) strip?.Dispose(); base.Dispose(disposing); }
    }

    public class PopupControlContainer : Panel, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        ToolStripDropDown dropDown;
        readonly Frame frame = new Frame();
        public PopupControlContainer() { Visible = false; }
        public PopupControlContainer(IContainer container) : this() { container?.Add(this); }
        public BarManager Manager { get; set; }
        public new XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public bool ShowCloseButton { get; set; }
        public bool ShowSizeGrip { get; set; }
        public bool CloseOnOuterMouseClick { get; set; } = true;
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        public void ShowPopup(Point screenPoint)
        {
            HidePopup();
            Visible = true;
            frame.Controls.Add(this);
            dropDown = new FieldsDropDown { Padding = Padding.Empty };
            dropDown.Items.Add(new ToolStripControlHost(frame) { AutoSize = false, Size = Size, Margin = Padding.Empty });
            dropDown.Closed += (s, e) => { frame.ActiveControl = this; CloseUp?.Invoke(this, EventArgs.Empty); };
            dropDown.Show(screenPoint);
            // Shown, the content has laid out its fields: an auto-sized container takes their size,
            // and the drop-down holds the container whole, from its top left corner.
            if (AutoSize) Size = GetPreferredSize(Size.Empty);
            Location = Point.Empty;
            dropDown.Items[0].Size = Size;
            Popup?.Invoke(this, EventArgs.Empty);
        }
        /// <summary>The popup's frame, measured as the container it holds: when the popup closes, it takes the focus from the content, as a popup window does, so that the content's Leave runs.</summary>
        sealed class Frame : ContainerControl
        {
            public override Size GetPreferredSize(Size proposedSize) => Controls[0].GetPreferredSize(proposedSize);
        }
        /// <summary>Mono's drop-down takes Tab and the arrow keys to step through its items: they are left to the focused field and its containers, which move on through the popup's fields and a group's options; Escape closes it.</summary>
        sealed class FieldsDropDown : ToolStripDropDown
        {
            protected override bool ProcessDialogKey(Keys keyData) => (keyData & ~Keys.Shift) != Keys.Tab && (keyData < Keys.Left || keyData > Keys.Down) && base.ProcessDialogKey(keyData);
        }
        public void ShowPopup(BarManager manager, Point screenPoint) => ShowPopup(screenPoint);
        public void HidePopup() { dropDown?.Close(); dropDown = null; }
    }
}

namespace DevExpress.XtraBars.Docking
{
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }
    public enum DockVisibility { Visible, Hidden, AutoHide }

    public class ControlContainer : Panel { }
    public class DockPanelOptions
    {
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowAutoHideButton { get; set; } = true;
        public bool ShowMaximizeButton { get; set; } = true;
        public bool AllowFloating { get; set; } = true;
        public bool AllowDockFill { get; set; } = true;
        public bool FloatOnDblClick { get; set; } = true;
        public bool AllowDockAsTabbedDocument { get; set; }
    }
    public class DockPanel : Panel
    {
        readonly Label caption = new Label { Dock = DockStyle.Top, Height = 20, TextAlign = ContentAlignment.MiddleLeft, BackColor = SystemColors.ActiveCaption, ForeColor = SystemColors.ActiveCaptionText };
        DockingStyle dock = DockingStyle.Left;
        DockVisibility visibility;
        ControlContainer container;
        public DockPanel() { Controls.Add(caption); }
        public DockManager DockManager { get; internal set; }
        public ControlContainer ControlContainer
        {
            get => container;
            set { if (container != null) Controls.Remove(container); container = value; if (value != null) { value.Dock = DockStyle.Fill; Controls.Add(value); value.BringToFront(); } }
        }
        public DockPanelOptions Options { get; } = new DockPanelOptions();
        public Guid ID { get; set; } = Guid.NewGuid();
        public Size OriginalSize { get; set; }
        public Size FloatSize { get; set; }
        public Point FloatLocation { get; set; }
        public string Hint { get; set; }
        public string TabText { get; set; }
        public Image Image { get; set; }
        public int Index { get; set; }
        public DockPanel ParentPanel => Parent as DockPanel;
        public XtraBars.BarItemImageOptions ImageOptions { get; } = new XtraBars.BarItemImageOptions();
        public bool Tabbed { get; set; }
        public bool FloatVertical { get; set; }
        public DockPanel ActiveChild { get; set; }
        public override string Text { get => base.Text; set { base.Text = value; caption.Text = value; } }
        public new DockingStyle Dock
        {
            get => dock;
            set
            {
                dock = value;
                base.Dock = value == DockingStyle.Top ? DockStyle.Top : value == DockingStyle.Bottom ? DockStyle.Bottom : value == DockingStyle.Left ? DockStyle.Left
                    : value == DockingStyle.Right ? DockStyle.Right : value == DockingStyle.Fill ? DockStyle.Fill : DockStyle.None;
            }
        }
        public DockingStyle SavedDock { get; set; }
        public DockVisibility Visibility
        {
            get => visibility;
            // AutoHide just leaves the panel visible and docked here, while DevExpress collapses
            // it to a tab on the form's edge that slides out on demand.
            set { visibility = value; Visible = value != DockVisibility.Hidden; VisibilityChanged?.Invoke(this, new VisibilityChangedEventArgs(this, value)); }
        }
        public event VisibilityChangedEventHandler VisibilityChanged;
        public event DockPanelCancelEventHandler ClosingPanel;
        public event DockPanelEventHandler ClosedPanel;
        public new void Show() { Visibility = DockVisibility.Visible; BringToFront(); }
        public new void Hide() { Visibility = DockVisibility.Hidden; }
        public void Close()
        {
            var e = new DockPanelCancelEventArgs(this);
            ClosingPanel?.Invoke(this, e); DockManager?.RaiseClosingPanel(e);
            if (e.Cancel) return;
            Hide();
            var c = new DockPanelEventArgs(this);
            ClosedPanel?.Invoke(this, c); DockManager?.RaiseClosedPanel(c);
        }
        public void DockTo(DockingStyle style) => Dock = style;
        public DockPanel AddPanel() { var p = new DockPanel { Dock = DockingStyle.Fill, DockManager = DockManager }; p.ControlContainer = new ControlContainer(); Controls.Add(p); p.BringToFront(); return p; }
        /// <summary>
        /// Float maps to DockStyle.None, so the panel stays inside its parent, while DevExpress
        /// moves it into a separate floating window.
        /// </summary>
        public void MakeFloat() => Dock = DockingStyle.Float;
        // A container stacks its panels (tabbed: shows the active one); a panel fills with its control container.
        protected override void OnLayout(LayoutEventArgs e)
        {
            var kids = added.Where(k => k.Parent == this).ToList();
            var content = kids.Count > 0 ? (Control)(Tabbed ? ActiveChild ?? kids[0] : kids[kids.Count - 1]) : Controls.OfType<ControlContainer>().FirstOrDefault();
            caption.Visible = kids.Count == 0;
            foreach (var k in kids)
                if (k != content && !Tabbed) { k.SetBaseDock(DockStyle.Top); if (k.OriginalSize.Height > 0 && k.Height != k.OriginalSize.Height) k.Height = k.OriginalSize.Height; }
            if (content is DockPanel cp) cp.SetBaseDock(DockStyle.Fill); else if (content != null && content.Dock != DockStyle.Fill) content.Dock = DockStyle.Fill;
            if (content != null && Controls.GetChildIndex(content) != 0) content.BringToFront();
            base.OnLayout(e);
        }
        void SetBaseDock(DockStyle style) { if (base.Dock != style) base.Dock = style; }
        readonly List<DockPanel> added = new List<DockPanel>();
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); if (e.Control is DockPanel p && !added.Contains(p)) added.Add(p); }
        /// <summary>
        /// HideSliding and ShowSliding do nothing here, whereas DevExpress slides an auto-hidden
        /// panel in and out.
        /// </summary>
        public void HideSliding() { }
        public void ShowSliding() { }
    }
    public class DockPanelCollection : Collection<DockPanel>
    {
        public void AddRange(DockPanel[] panels) { foreach (var p in panels) Add(p); }
        public DockPanel this[string name] => this.FirstOrDefault(p => p.Name == name);
        public DockPanel this[Guid id] => this.FirstOrDefault(p => p.ID == id);
    }
    public class DockPanelEventArgs : EventArgs { public DockPanelEventArgs(DockPanel panel) { Panel = panel; } public DockPanel Panel { get; } }
    public delegate void DockPanelEventHandler(object sender, DockPanelEventArgs e);
    public class DockPanelCancelEventArgs : DockPanelEventArgs { public DockPanelCancelEventArgs(DockPanel panel) : base(panel) { } public bool Cancel { get; set; } }
    public delegate void DockPanelCancelEventHandler(object sender, DockPanelCancelEventArgs e);
    public class VisibilityChangedEventArgs : DockPanelEventArgs { public VisibilityChangedEventArgs(DockPanel panel, DockVisibility v) : base(panel) { Visibility = v; } public DockVisibility Visibility { get; } }
    public delegate void VisibilityChangedEventHandler(object sender, VisibilityChangedEventArgs e);
    public class DockManagerOptions
    {
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowAutoHideButton { get; set; } = true;
        public bool ShowMaximizeButton { get; set; } = true;
    }
    public class DockManager : Component, ISupportInitialize
    {
        ContainerControl form;
        public DockManager() { }
        public DockManager(IContainer container) { container?.Add(this); }
        public ContainerControl Form { get => form; set { form = value; foreach (var p in RootPanels) Attach(p); } }
        public DockPanelCollection RootPanels { get; } = new DockPanelCollection();
        public DockPanelCollection Panels { get; } = new DockPanelCollection();
        public BarAndDockingController Controller { get; set; }
        public object Images { get; set; }
        public List<string> TopZIndexControls { get; set; } = new List<string>();
        public object MenuManager { get; set; }
        public DockManagerOptions DockingOptions { get; } = new DockManagerOptions();
        public DockPanel ActivePanel { get; set; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public event DockPanelCancelEventHandler ClosingPanel;
        public event DockPanelEventHandler ClosedPanel;
        public event DockPanelEventHandler ActivePanelChanged;
        internal void RaiseClosingPanel(DockPanelCancelEventArgs e) => ClosingPanel?.Invoke(this, e);
        internal void RaiseClosedPanel(DockPanelEventArgs e) => ClosedPanel?.Invoke(this, e);
        void Attach(DockPanel p) { p.DockManager = this; if (form != null && p.Parent == null) form.Controls.Add(p); }
        public DockPanel AddPanel(DockingStyle dock)
        {
            var p = new DockPanel { Dock = dock, DockManager = this };
            p.ControlContainer = new ControlContainer();
            RootPanels.Add(p); Panels.Add(p); Attach(p);
            return p;
        }
        public void RemovePanel(DockPanel panel) { RootPanels.Remove(panel); Panels.Remove(panel); panel.Parent?.Controls.Remove(panel); }
        public void BeginUpdate() { }
        public void EndUpdate() { }
        public void BeginInit() { }
        public void EndInit() { foreach (var p in RootPanels) Attach(p); }
        /// <summary>
        /// These layout methods do nothing in this stub, whereas DevExpress writes and restores the
        /// dock layout.
        /// </summary>
        public void SaveLayoutToXml(string path) { }
        public void RestoreLayoutFromXml(string path) { }
        public void SaveLayoutToStream(System.IO.Stream stream) { }
        public void RestoreLayoutFromStream(System.IO.Stream stream) { }
        public void ForceInitialize() { }
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    public class GalleryItem
    {
        public GalleryItem() { }
        public GalleryItem(Image image, string caption, string description) { ImageOptions.Image = image; Caption = caption; Description = description; }
        public GalleryItem(Image image, Image hoverImage, string caption, string description, int imageIndex, int hoverImageIndex, object tag, string hint)
            : this(image, caption, description) { HoverImage = hoverImage; Tag = tag; Hint = hint; }
        public string Caption { get; set; }
        public string Description { get; set; }
        public string Hint { get; set; }
        public object Tag { get; set; }
        public object Value { get; set; }
        public Image Image { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public Image HoverImage { get; set; }
        public BarItemImageOptions ImageOptions { get; } = new BarItemImageOptions();
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public SuperToolTip SuperTip { get; set; }
        internal GalleryItemGroup GroupInternal;
        public GalleryItemGroup GalleryGroup => GroupInternal;
        bool isChecked;
        public bool Checked { get => isChecked; set { if (isChecked == value) return; isChecked = value; GroupInternal?.Owner?.OnItemChecked(this); } }
    }
    public class GalleryItemCollection : Collection<GalleryItem>
    {
        readonly GalleryItemGroup group;
        public GalleryItemCollection(GalleryItemGroup group) { this.group = group; }
        public void AddRange(GalleryItem[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, GalleryItem item) { item.GroupInternal = group; base.InsertItem(index, item); group.Owner?.Changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); group.Owner?.Changed(); }
        protected override void ClearItems() { base.ClearItems(); group.Owner?.Changed(); }
    }
    public class GalleryItemGroup
    {
        public GalleryItemGroup() { Items = new GalleryItemCollection(this); }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
        public object Tag { get; set; }
        public GalleryItemCollection Items { get; }
        internal BaseGallery Owner;
    }
    public class GalleryItemGroupCollection : Collection<GalleryItemGroup>
    {
        readonly BaseGallery owner;
        public GalleryItemGroupCollection(BaseGallery owner) { this.owner = owner; }
        public void AddRange(GalleryItemGroup[] groups) { foreach (var g in groups) Add(g); }
        protected override void InsertItem(int index, GalleryItemGroup item) { item.Owner = owner; base.InsertItem(index, item); owner.Changed(); }
        protected override void ClearItems() { base.ClearItems(); owner.Changed(); }
    }
    public class GalleryItemEventArgs : EventArgs
    {
        public GalleryItemEventArgs(BaseGallery gallery, GalleryItem item) { Gallery = gallery; Item = item; }
        public BaseGallery Gallery { get; }
        public GalleryItem Item { get; }
    }
    public delegate void GalleryItemEventHandler(object sender, GalleryItemEventArgs e);
    public class GalleryItemClickEventArgs : GalleryItemEventArgs { public GalleryItemClickEventArgs(BaseGallery g, GalleryItem i) : base(g, i) { } }
    public delegate void GalleryItemClickEventHandler(object sender, GalleryItemClickEventArgs e);
    public class BaseGallery
    {
        internal Action OnChanged;
        public BaseGallery() { Groups = new GalleryItemGroupCollection(this); }
        public GalleryItemGroupCollection Groups { get; }
        public Size ImageSize { get; set; } = new Size(32, 32);
        public bool FixedImageSize { get; set; } = true;
        public int DistanceBetweenItems { get; set; }
        public Gallery.ItemCheckMode ItemCheckMode { get; set; }
        public Utils.Drawing.ImageLayoutMode ItemImageLayout { get; set; }
        public bool ShowGroupCaption { get; set; } = true;
        public bool ShowItemText { get; set; }
        public bool UseMaxImageSize { get; set; }
        public bool AllowHoverImages { get; set; }
        public int ColumnCount { get; set; }
        public event GalleryItemClickEventHandler ItemClick;
        public event GalleryItemEventHandler ItemCheckedChanged;
        public event GalleryItemEventHandler GalleryItemHover;
        public event GalleryItemEventHandler GalleryItemLeave;
        public List<GalleryItem> GetAllItems() => Groups.SelectMany(g => g.Items).ToList();
        public List<GalleryItem> GetCheckedItems() => GetAllItems().Where(i => i.Checked).ToList();
        public GalleryItem GetCheckedItem() => GetAllItems().FirstOrDefault(i => i.Checked);
        public void SetItemCheck(GalleryItem item, bool check) => item.Checked = check;
        public void SetItemCheck(GalleryItem item, bool check, bool exclusive) { if (exclusive && check) foreach (var i in GetAllItems()) if (i != item) i.Checked = false; item.Checked = check; }
        public void BeginUpdate() { }
        public void EndUpdate() => Changed();
        internal void Changed() => OnChanged?.Invoke();
        internal void OnItemChecked(GalleryItem item)
        {
            // Only SingleCheck unchecks the other items here, so SingleRadio can leave several
            // items checked, and the InGroup modes are not limited to one group; in DevExpress,
            // SingleRadio keeps exactly one item checked in the gallery.
            if (item.Checked && ItemCheckMode == Gallery.ItemCheckMode.SingleCheck) foreach (var i in GetAllItems()) if (i != item && i.Checked) { i.Checked = false; }
            ItemCheckedChanged?.Invoke(this, new GalleryItemEventArgs(this, item));
            Changed();
        }
        internal void RaiseClick(GalleryItem item) => ItemClick?.Invoke(this, new GalleryItemClickEventArgs(this, item));
        internal void RaiseHover(GalleryItem item) => GalleryItemHover?.Invoke(this, new GalleryItemEventArgs(this, item));
        internal void RaiseLeave(GalleryItem item) => GalleryItemLeave?.Invoke(this, new GalleryItemEventArgs(this, item));
    }

    public class GalleryControl : Control, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        readonly FlowLayoutPanel panel = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true };
        public GalleryControl()
        {
            Gallery = new global::DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery { OnChanged = Rebuild };
            Controls.Add(panel);
        }
        public global::DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery Gallery { get; }
        public int DesignGalleryGroupIndex { get; set; }
        public int DesignGalleryItemIndex { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        void Rebuild()
        {
            panel.SuspendLayout();
            panel.Controls.Clear();
            foreach (var g in Gallery.Groups.Where(g => g.Visible))
            {
                if (Gallery.ShowGroupCaption && !string.IsNullOrEmpty(g.Caption)) { var l = new Label { Text = g.Caption, AutoSize = true, Font = new Font(Font, FontStyle.Bold) }; panel.Controls.Add(l); panel.SetFlowBreak(l, true); }
                foreach (var it in g.Items.Where(i => i.Visible))
                {
                    var item = it;
                    var b = new CheckBox
                    {
                        Appearance = System.Windows.Forms.Appearance.Button, Image = item.Image, Text = Gallery.ShowItemText ? item.Caption : "",
                        TextImageRelation = TextImageRelation.ImageAboveText, Checked = item.Checked, Enabled = item.Enabled,
                        AutoSize = false, Size = new Size(Gallery.ImageSize.Width + 12, Gallery.ImageSize.Height + (Gallery.ShowItemText ? 28 : 12))
                    };
                    b.Click += (s, e) => { if (Gallery.ItemCheckMode != XtraBars.Ribbon.Gallery.ItemCheckMode.None) item.Checked = !item.Checked || Gallery.ItemCheckMode == XtraBars.Ribbon.Gallery.ItemCheckMode.SingleRadio; else b.Checked = false; Gallery.RaiseClick(item); };
                    b.MouseEnter += (s, e) => Gallery.RaiseHover(item);
                    b.MouseLeave += (s, e) => Gallery.RaiseLeave(item);
                    if (!string.IsNullOrEmpty(item.Hint ?? item.Caption)) XtraEditors.Style.SetToolTip(b, item.SuperTip?.ToString() ?? item.Hint ?? item.Caption);
                    panel.Controls.Add(b);
                }
            }
            panel.ResumeLayout();
        }
    }
    public class GalleryControlClient : Panel { public GalleryControl GalleryControl { get; set; } }

    /// <summary>
    /// This control draws no ribbon, and nothing here raises its ItemClick, whereas DevExpress
    /// shows pages of items and raises ItemClick when one of them is clicked.
    /// </summary>
    public class RibbonControl : Control
    {
        public BarItems Items { get; } = new BarItems(null);
        public RibbonStatusBar StatusBar { get; set; }
        public int MaxItemId { get; set; }
        public object ApplicationButtonDropDownControl { get; set; }
        public event ItemClickEventHandler ItemClick;
    }
    public class RibbonStatusBar : StatusStrip { public RibbonControl Ribbon { get; set; } }
    public class RibbonForm : XtraEditors.XtraForm { public RibbonControl Ribbon { get; set; } }
}

namespace DevExpress.XtraBars.Ribbon.Gallery
{
    public class GalleryControlGallery : BaseGallery { public void Destroy() { Groups.Clear(); Changed(); } }
    public enum ItemCheckMode { None, SingleCheck, SingleRadio, Multiple, SingleRadioInGroup, SingleCheckInGroup }
}
