// Stand-in for DevExpress WinForms 22.2: DevExpress.XtraLayout and DevExpress.XtraLayout.Utils.
// A LayoutControl places each item's control (with its caption label) in the item's rectangle from
// the designer, rows of hidden items collapse; items added without a size flow below the others.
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
using DevExpress.XtraLayout.Utils;

namespace DevExpress.XtraLayout.Utils
{
    public enum LayoutVisibility { Always, Never, OnlyInCustomization, OnlyInRuntime }
    public enum LayoutType { Horizontal, Vertical }
    public struct Padding
    {
        public Padding(int all) { Left = Right = Top = Bottom = all; }
        public Padding(int left, int right, int top, int bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
        public int All { get => Left == Right && Left == Top && Left == Bottom ? Left : -1; set { Left = Right = Top = Bottom = value; } }
        public int Width => Left + Right;
        public int Height => Top + Bottom;
        public static Padding Empty => new Padding(0);
        public static bool operator ==(Padding a, Padding b) => a.Left == b.Left && a.Right == b.Right && a.Top == b.Top && a.Bottom == b.Bottom;
        public static bool operator !=(Padding a, Padding b) => !(a == b);
        public override bool Equals(object obj) => obj is Padding p && p == this;
        public override int GetHashCode() => Left ^ (Right << 8) ^ (Top << 16) ^ (Bottom << 24);
        public static implicit operator System.Windows.Forms.Padding(Padding p) => new System.Windows.Forms.Padding(p.Left, p.Top, p.Right, p.Bottom);
        public static implicit operator Padding(System.Windows.Forms.Padding p) => new Padding(p.Left, p.Right, p.Top, p.Bottom);
    }
}

namespace DevExpress.XtraLayout
{
    public enum SizeConstraintsType { Default, SupportHorzAlignment, Custom }
    public enum TextAlignModeItem { UseParentOptions, AutoSize, CustomSize, AutoSizeInGroup }
    public enum TextAlignModeGroup { UseParentOptions, AlignLocal, AlignWithChildren, AutoSize, CustomSize }
    public enum MoveFocusDirection { AcrossThenDown, DownThenAcross }
    public enum InsertType { Top, Bottom, Left, Right }
    public enum ExpandButtonMode { Normal, Inverted }

    public class LayoutAppearanceCollection
    {
        public AppearanceObject Control { get; } = new AppearanceObject();
        public AppearanceObject ControlFocused { get; } = new AppearanceObject();
        public AppearanceObject ControlDisabled { get; } = new AppearanceObject();
        public AppearanceObject ControlReadOnly { get; } = new AppearanceObject();
        public AppearanceObject ControlDropDown { get; } = new AppearanceObject();
        public AppearanceObject DisabledLayoutItem { get; } = new AppearanceObject();
        public AppearanceObject DisabledLayoutGroupCaption { get; } = new AppearanceObject();
    }
    public class OptionsItemText
    {
        public TextAlignModeGroup TextAlignMode { get; set; }
        public int TextToControlDistance { get; set; } = 5;
        public bool EnableAutoSize { get; set; } = true;
    }
    public class OptionsView
    {
        public bool FitControlsToDisplayAreaHeight { get; set; }
        public bool UseSkinIndents { get; set; } = true;
        public bool AllowHotTrack { get; set; }
        public bool DrawItemBorders { get; set; }
        public bool ShareLookAndFeelWithChildren { get; set; } = true;
        public bool EnableIndentsInGroupsWithoutBorders { get; set; }
        public bool AlwaysScrollActiveControlIntoView { get; set; } = true;
    }
    public class OptionsFocus
    {
        public bool AllowFocusControlOnActivatedTabPage { get; set; }
        public bool AllowFocusControlOnLabelClick { get; set; }
        public bool EnableAutoTabOrder { get; set; } = true;
        public MoveFocusDirection MoveFocusDirection { get; set; }
        public bool ActivateSelectedControlOnGotFocus { get; set; } = true;
    }
    public class OptionsCustomizationForm
    {
        public Rectangle DesignTimeCustomizationFormPositionAndSize { get; set; }
        public bool ShowPropertyGrid { get; set; }
        public bool ShowLoadButton { get; set; } = true;
        public bool ShowSaveButton { get; set; } = true;
    }
    public class OptionsToolTip { public string ToolTip { get; set; } public string ToolTipTitle { get; set; } public ToolTipIconType ToolTipIconType { get; set; } public bool EnableIconToolTip { get; set; } public string IconToolTip { get; set; } }

    public abstract class BaseLayoutItem : Component, IBindableComponent, ISupportInitialize
    {
        ControlBindingsCollection dataBindings;
        BindingContext bindingContext;
        public ControlBindingsCollection DataBindings => dataBindings ?? (dataBindings = new ControlBindingsCollection(this));
        public BindingContext BindingContext { get => bindingContext ?? (bindingContext = new BindingContext()); set => bindingContext = value; }
        string text = "";
        LayoutVisibility visibility;
        Size size;
        Point location;
        bool textVisible = true;
        internal LayoutControl OwnerInternal;
        public BaseLayoutItem() { XtraEditors.BindingRefresh.Follow(this); }
        public string Name { get; set; } = "";
        public virtual string Text { get => text; set { text = value ?? ""; Changed(); } }
        public string CustomizationFormText { get; set; }
        public Point Location { get => location; set { location = value; Changed(); } }
        public Size Size { get => size; set { size = value; Changed(); } }
        public int Width { get => size.Width; set => Size = new Size(value, size.Height); }
        public int Height { get => size.Height; set => Size = new Size(size.Width, value); }
        public int X { get => location.X; set => Location = new Point(value, location.Y); }
        public int Y { get => location.Y; set => Location = new Point(location.X, value); }
        public Rectangle Bounds => new Rectangle(location, size);
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
        public SizeConstraintsType SizeConstraintsType { get; set; }
        public LayoutVisibility Visibility { get => visibility; set { bool was = Visible; visibility = value; Changed(); if (was != Visible) (Visible ? Shown : Hidden)?.Invoke(this, EventArgs.Empty); } }
        public event EventHandler Shown, Hidden;
        public bool Visible => visibility == LayoutVisibility.Always || visibility == LayoutVisibility.OnlyInRuntime;
        public bool IsHidden => !Visible;
        bool enabled = true;
        public bool Enabled { get => enabled; set { enabled = value; foreach (var c in OwnedControls()) c.Enabled = value; } }
        public Utils.Padding Padding { get; set; } = new Utils.Padding(2);
        public Utils.Padding Spacing { get; set; }
        public virtual bool TextVisible { get => textVisible; set { textVisible = value; Changed(); } }
        public Size TextSize { get; set; }
        public Locations TextLocation { get; set; }
        public TextAlignModeItem TextAlignMode { get; set; }
        public int TextToControlDistance { get; set; } = 5;
        public AppearanceObject AppearanceItemCaption { get; } = new AppearanceObject();
        public AppearanceObject AppearanceItemCaptionDisabled { get; } = new AppearanceObject();
        public bool AllowHotTrack { get; set; }
        public bool AllowHtmlStringInCaption { get; set; }
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool StartNewLine { get; set; }
        public bool ContentVisible { get; set; } = true;
        public double BestFitWeight { get; set; } = 100;
        public object Tag { get; set; }
        public OptionsToolTip OptionsToolTip { get; } = new OptionsToolTip();
        public Image Image { get; set; }
        public LayoutGroup Parent { get; internal set; }
        public LayoutControl Owner => OwnerInternal ?? Parent?.Owner;
        public bool IsGroup => this is LayoutGroup;
        protected void Changed() => Owner?.RequestLayout();
        public virtual void BeginInit() { }
        public virtual void EndInit() { }
        public void BeginUpdate() { }
        public void EndUpdate() => Changed();
        public void RestoreFromCustomization() => Visibility = LayoutVisibility.Always;
        /// <summary>
        /// Here hiding only sets the visibility to Never and the item stays in its group, whereas
        /// DevExpress also takes the item out of the layout and lists it among the control's hidden
        /// items.
        /// </summary>
        public void HideToCustomization() => Visibility = LayoutVisibility.Never;
        /// <summary>
        /// Move ignores both arguments in this stub and leaves the item where it is, whereas
        /// DevExpress moves the item next to the target item on the side named by the insert type.
        /// </summary>
        public void Move(BaseLayoutItem target, InsertType type) { }
        internal virtual IEnumerable<Control> OwnedControls() { yield break; }
    }

    public class LayoutControlItem : BaseLayoutItem
    {
        Control control;
        internal LayoutCaption CaptionLabel;
        public LayoutControlItem() { }
        public LayoutControlItem(LayoutControl owner, Control control) { OwnerInternal = owner; Control = control; }
        public Control Control
        {
            get => control;
            set { control = value; if (value != null && Owner != null && value.Parent != Owner) Owner.Controls.Add(value); Changed(); }
        }
        public ContentAlignment ControlAlignment { get; set; }
        public bool TrimClientAreaToControl { get; set; } = true;
        public bool FillControlToClientArea { get; set; } = true;
        public global::DevExpress.Utils.ToolTipItemImageOptions ImageOptions { get; } = new global::DevExpress.Utils.ToolTipItemImageOptions();
        public bool Selected { get; set; }
        internal override IEnumerable<Control> OwnedControls() { if (control != null) yield return control; if (CaptionLabel != null) yield return CaptionLabel; }
        public override string ToString() => Text;
    }
    // A layout item's caption. Where the item allows HTML in it, a tag <color=r,g,b> draws the text after it
    // in that colour (up to </color>) and no tag is shown.
    class LayoutCaption : Label
    {
        internal string Html;
        protected override void OnPaint(PaintEventArgs e)
        {
            if (Html == null) { base.OnPaint(e); return; }
            var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.NoPadding;
            var color = ForeColor;
            int x = Padding.Left;
            // Only the colour tag given as three decimal numbers changes the drawing here, and
            // every other tag, such as bold or italic, is dropped without effect, whereas
            // DevExpress applies those formatting tags to the caption.
            foreach (var part in System.Text.RegularExpressions.Regex.Split(Html, "(<[^>]*>)"))
            {
                var tag = System.Text.RegularExpressions.Regex.Match(part, @"^<color=(\d+),(\d+),(\d+)>$");
                if (tag.Success) color = Color.FromArgb(int.Parse(tag.Groups[1].Value), int.Parse(tag.Groups[2].Value), int.Parse(tag.Groups[3].Value));
                else if (part == "</color>") color = ForeColor;
                else if (!part.StartsWith("<") || !part.EndsWith(">"))
                {
                    TextRenderer.DrawText(e.Graphics, part, Font, new Rectangle(x, 0, Math.Max(0, Width - x), Height), Enabled ? color : SystemColors.GrayText, flags);
                    x += TextRenderer.MeasureText(e.Graphics, part, Font, Size.Empty, flags).Width;
                }
            }
        }
    }
    public class LayoutItem : LayoutControlItem { }
    public class EmptySpaceItem : LayoutControlItem { public EmptySpaceItem() { TextVisible = false; } }
    public class SimpleLabelItem : LayoutControlItem { }
    public class SimpleSeparator : LayoutControlItem { public SimpleSeparator() { TextVisible = false; } }
    public class SplitterItem : LayoutControlItem { public SplitterItem() { TextVisible = false; } }

    public class LayoutGroupItemCollection : Collection<BaseLayoutItem>
    {
        readonly LayoutGroup group;
        public LayoutGroupItemCollection(LayoutGroup group) { this.group = group; }
        public void AddRange(BaseLayoutItem[] items) { foreach (var i in items) Add(i); }
        public BaseLayoutItem FindByName(string name) => this.FirstOrDefault(i => i.Name == name);
        public int ItemCount => Count;
        protected override void InsertItem(int index, BaseLayoutItem item)
        {
            if (item.Parent != null && item.Parent != group) item.Parent.Items.Remove(item);
            if (Contains(item)) return;
            item.Parent = group;
            base.InsertItem(index, item);
            if (item is LayoutControlItem li && li.Control != null && group.Owner != null && li.Control.Parent != group.Owner) group.Owner.Controls.Add(li.Control);
            group.Owner?.RequestLayout();
        }
        protected override void RemoveItem(int index)
        {
            var item = this[index];
            base.RemoveItem(index);
            item.Parent = null;
            group.Owner?.DetachItem(item);
            group.Owner?.RequestLayout();
        }
        protected override void ClearItems() { while (Count > 0) RemoveItem(Count - 1); }
    }

    public class LayoutControlGroup : LayoutGroup { }
    public class LayoutGroup : BaseLayoutItem
    {
        public LayoutGroup() { Items = new LayoutGroupItemCollection(this); }
        public LayoutGroupItemCollection Items { get; }
        public bool GroupBordersVisible { get; set; } = true;
        public DefaultBoolean EnableIndentsWithoutBorders { get; set; } = DefaultBoolean.Default;
        bool expanded = true;
        public bool Expanded { get => expanded; set { if (expanded == value) return; expanded = value; Changed(); } }
        // Where the layout last placed the group (a collapsible group takes the height of its content).
        internal Rectangle Placed;
        public event EventHandler Click;
        internal void OnClick() => Click?.Invoke(this, EventArgs.Empty);
        public bool ExpandButtonVisible { get; set; }
        public bool ShowTabPageCloseButton { get; set; }
        public ExpandButtonMode ExpandButtonMode { get; set; }
        public bool ExpandOnDoubleClick { get; set; }
        public GroupElementLocation ExpandButtonLocation { get; set; }
        public GroupElementLocation HeaderButtonsLocation { get; set; }
        public LayoutType LayoutMode { get; set; }
        public OptionsItemText OptionsItemText { get; } = new OptionsItemText();
        public AppearanceObject AppearanceGroup { get; } = new AppearanceObject();
        public DefaultBoolean AllowDrawBackground { get; set; } = DefaultBoolean.Default;
        public int CaptionImageIndex { get; set; } = -1;
        public LayoutControlItem AddItem() { var i = new LayoutControlItem(); Items.Add(i); return i; }
        public LayoutControlItem AddItem(string text) { var i = AddItem(); i.Text = text; return i; }
        public LayoutControlItem AddItem(string text, Control control) { var i = new LayoutControlItem { Text = text }; Items.Add(i); i.Control = control; return i; }
        public BaseLayoutItem AddItem(BaseLayoutItem item) { Items.Add(item); return item; }
        /// <summary>
        /// The base item and insert type are ignored in this stub, so the item is only appended
        /// after the group's other items, whereas DevExpress inserts it beside the base item on the
        /// named side.
        /// </summary>
        public BaseLayoutItem AddItem(BaseLayoutItem item, BaseLayoutItem baseItem, InsertType insertType) { Items.Add(item); return item; }
        public LayoutControlGroup AddGroup() { var g = new LayoutControlGroup(); Items.Add(g); return g; }
        public LayoutControlGroup AddGroup(string text) { var g = AddGroup(); g.Text = text; return g; }
        public TabbedControlGroup AddTabbedGroup() { var g = new TabbedControlGroup(); Items.Add(g); return g; }
        public void Add(BaseLayoutItem item) => Items.Add(item);
        public void Remove(BaseLayoutItem item) => Items.Remove(item);
        public void Clear() => Items.Clear();
        public void AddRange(BaseLayoutItem[] items) => Items.AddRange(items);
        public void BestFit() { }
        public int Count => Items.Count;
    }

    public class TabbedGroup : LayoutGroup
    {
        int selected;
        public TabbedGroup() { TabPages = new LayoutGroupItemCollection(this); }
        public LayoutGroupItemCollection TabPages { get; }
        public int SelectedTabPageIndex { get => selected; set { int prev = selected; selected = value; Owner?.RequestLayout(); if (prev != value) SelectedPageChanged?.Invoke(this, new LayoutTabPageChangedEventArgs(SelectedTabPage, prev >= 0 && prev < TabPages.Count ? (LayoutGroup)TabPages[prev] : null)); } }
        public LayoutGroup SelectedTabPage { get => selected >= 0 && selected < TabPages.Count ? TabPages[selected] as LayoutGroup : null; set => SelectedTabPageIndex = TabPages.IndexOf(value); }
        public LayoutControlGroup AddTabPage() { var g = new LayoutControlGroup(); TabPages.Add(g); return g; }
        public LayoutControlGroup AddTabPage(string text) { var g = AddTabPage(); g.Text = text; return g; }
        public DefaultBoolean ShowTabHeader { get; set; } = DefaultBoolean.Default;
        public event LayoutTabPageChangedEventHandler SelectedPageChanged;
    }
    public class TabbedControlGroup : TabbedGroup { }
    public class LayoutTabPageChangedEventArgs : EventArgs
    {
        public LayoutTabPageChangedEventArgs(LayoutGroup page, LayoutGroup prevPage) { Page = page; PrevPage = prevPage; }
        public LayoutGroup Page { get; }
        public LayoutGroup PrevPage { get; }
    }
    public delegate void LayoutTabPageChangedEventHandler(object sender, LayoutTabPageChangedEventArgs e);

    public class HiddenItemsCollection : Collection<BaseLayoutItem>
    {
        public void AddRange(BaseLayoutItem[] items) { foreach (var i in items) Add(i); }
    }

    public class LayoutControl : Panel, XtraEditors.IStyleController, ISupportInitialize
    {
        public Control GetControlByName(string name) => Controls.Find(name, true).FirstOrDefault();
        LayoutControlGroup root;
        int updateCount;
        bool laying;
        readonly Dictionary<TabbedGroup, FlowLayoutPanel> tabHeaders = new Dictionary<TabbedGroup, FlowLayoutPanel>();
        public LayoutControl() { AutoScroll = true; Root = new LayoutControlGroup { GroupBordersVisible = false, TextVisible = false, Name = "Root" }; }
        // A control that takes the focus out of view is scrolled into view (Mono scrolls only a container control's own children, each child
        // that holds the focus to its own top / left edge); one in view, or larger than the view and in it, leaves the page where it is.
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); FollowFocus(e.Control); }
        void FollowFocus(Control c)
        {
            c.GotFocus += (s, a) => ScrollIntoView((Control)s);
            c.ControlAdded += (s, a) => FollowFocus(a.Control);
            foreach (Control child in c.Controls) FollowFocus(child);
        }
        void ScrollIntoView(Control c)
        {
            if (!Contains(c)) return;
            var r = c.Bounds;
            for (var p = c.Parent; p != this; p = p.Parent) { r.Intersect(p.ClientRectangle); r.Offset(p.Location); }
            int width = ClientSize.Width - (VerticalScroll.Visible ? SystemInformation.VerticalScrollBarWidth : 0), height = ClientSize.Height - (HorizontalScroll.Visible ? SystemInformation.HorizontalScrollBarHeight : 0);
            int dx = Shift(r.Left, r.Right, width), dy = Shift(r.Top, r.Bottom, height);
            if (dx != 0 || dy != 0) AutoScrollPosition = new Point(-AutoScrollPosition.X - dx, -AutoScrollPosition.Y - dy);
        }
        static int Shift(int low, int high, int size) => high - low >= size ? (high <= 0 || low >= size ? -low : 0) : low < 0 ? -low : high > size ? size - high : 0;
        public LayoutControlGroup Root
        {
            get => root;
            set { root = value; if (value != null) value.OwnerInternal = this; RequestLayout(); }
        }
        public HiddenItemsCollection HiddenItems { get; } = new HiddenItemsCollection();
        public LayoutAppearanceCollection Appearance { get; } = new LayoutAppearanceCollection();
        public OptionsView OptionsView { get; } = new OptionsView();
        public OptionsFocus OptionsFocus { get; } = new OptionsFocus();
        public OptionsCustomizationForm OptionsCustomizationForm { get; } = new OptionsCustomizationForm();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        AppearanceObject XtraEditors.IStyleController.Appearance => Appearance.Control;
        public XtraEditors.IStyleController StyleController { get; set; }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowCustomizationMenu { get; set; } = true;
        public ToolTipController ToolTipController { get; set; }
        public IEnumerable<BaseLayoutItem> Items => All(root);
        public event EventHandler ItemAdded;
        public void BeginUpdate() => updateCount++;
        public void EndUpdate() { if (updateCount > 0) updateCount--; RequestLayout(); }
        public void BeginInit() => updateCount++;
        public void EndInit() => EndUpdate();
        public void BestFit() => RequestLayout();
        public void Clear() { root?.Items.Clear(); HiddenItems.Clear(); }
        /// <summary>
        /// Both customization-form calls do nothing in this stub, whereas DevExpress opens and
        /// closes the form that lets a user rearrange and hide items at runtime.
        /// </summary>
        public void ShowCustomizationForm() { }
        public void HideCustomizationForm() { }
        /// <summary>
        /// Saving and restoring the layout do nothing in this stub: no file or stream is written or
        /// read, so a restore keeps the current arrangement, whereas DevExpress writes out and
        /// reads back the items' positions, sizes and visibility.
        /// </summary>
        public void SaveLayoutToXml(string path) { }
        public void RestoreLayoutFromXml(string path) { }
        public void SaveLayoutToStream(System.IO.Stream s) { }
        public void RestoreLayoutFromStream(System.IO.Stream s) { }
        public LayoutControlItem AddItem(string text, Control control) => root.AddItem(text, control);
        public LayoutControlItem AddItem() => root.AddItem();
        public LayoutControlGroup AddGroup(string text) => root.AddGroup(text);
        public BaseLayoutItem GetItemByControl(Control control) => Items.OfType<LayoutControlItem>().FirstOrDefault(i => i.Control == control);
        static IEnumerable<BaseLayoutItem> All(LayoutGroup g)
        {
            if (g == null) yield break;
            foreach (var i in g.Items)
            {
                yield return i;
                if (i is LayoutGroup sub) foreach (var s in All(sub)) yield return s;
            }
            if (g is TabbedGroup t) foreach (var p in t.TabPages) { yield return p; if (p is LayoutGroup sub) foreach (var s in All(sub)) yield return s; }
        }
        // Laid out again, the control is also painted again: group captions are painted on it.
        internal void RequestLayout() { if (updateCount == 0 && !laying) { PerformLayout(); Invalidate(); } }
        internal void DetachItem(BaseLayoutItem item) { foreach (var c in item.OwnedControls()) if (c.Parent == this) c.Visible = false; }
        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            // A control taken out of the layout control (its page torn down) is not placed again.
            if (updateCount > 0 || laying || root == null || levent.AffectedProperty == "Parent" && levent.AffectedControl?.Parent != this) return;
            laying = true;
            SuspendLayout();
            try
            {
                var origin = AutoScrollPosition;
                var size = root.Size.IsEmpty ? ClientSize : new Size(Math.Max(root.Width, OptionsView.FitControlsToDisplayAreaHeight ? ClientSize.Width : 0), root.Height);
                int h = PlaceGroup(root, new Rectangle(origin.X, origin.Y, size.Width, size.Height), true);
                AutoScrollMinSize = new Size(Math.Max(0, size.Width - 2), Math.Max(0, h - 2));
            }
            finally { ResumeLayout(false); laying = false; }
        }
        int PlaceGroup(LayoutGroup g, Rectangle area, bool visible)
        {
            bool border = g != root && g.GroupBordersVisible;
            int top = border ? (g.TextVisible ? Font.Height + 8 : 6) : 0;
            int side = border ? 6 : 0;
            var inner = new Rectangle(area.X + side, area.Y + top, Math.Max(0, area.Width - 2 * side), Math.Max(0, area.Height - top - side));
            IList<BaseLayoutItem> items = g.Items;
            g.Placed = area;
            if (g.ExpandButtonVisible && !g.Expanded) visible = false;
            if (g is TabbedGroup tg)
            {
                if (!tabHeaders.TryGetValue(tg, out var header))
                {
                    header = new FlowLayoutPanel { AutoSize = false, Height = 26, WrapContents = false };
                    tabHeaders[tg] = header; Controls.Add(header);
                }
                header.Controls.Clear();
                for (int i = 0; i < tg.TabPages.Count; i++)
                {
                    int index = i;
                    var b = new RadioButton { Appearance = System.Windows.Forms.Appearance.Button, AutoSize = true, Text = tg.TabPages[i].Text, Checked = i == tg.SelectedTabPageIndex, Visible = tg.TabPages[i].Visible };
                    b.Click += (s, e) => tg.SelectedTabPageIndex = index;
                    header.Controls.Add(b);
                }
                header.Bounds = new Rectangle(area.X, area.Y, area.Width, 26);
                header.Visible = visible && g.Visible;
                inner = new Rectangle(area.X, area.Y + 28, area.Width, Math.Max(0, area.Height - 28));
                for (int i = 0; i < tg.TabPages.Count; i++)
                    if (tg.TabPages[i] is LayoutGroup page) PlaceGroup(page, inner, visible && i == tg.SelectedTabPageIndex);
                return area.Height;
            }
            int shift = 0, flowY = 0, bottom = 0;
            var sized = items.Where(i => !i.Size.IsEmpty).OrderBy(i => i.Y).ThenBy(i => i.X).ToList();
            foreach (var row in sized.GroupBy(i => i.Y))
            {
                int rowHeight = row.Max(i => i.Height);
                bool rowShown = row.Any(i => i.Visible);
                int grow = 0;
                foreach (var item in row)
                {
                    // A single item of its row spans the group's width.
                    var r = new Rectangle(inner.X + item.X, inner.Y + item.Y - shift, row.Count() == 1 ? Math.Max(item.Width, inner.Width - item.X) : item.Width, item.Height);
                    if (item is LayoutGroup sub && sub.ExpandButtonVisible)
                    {
                        // A collapsible group takes the height its content needs, or its caption alone when collapsed.
                        int h = PlaceGroup(sub, r, visible && item.Visible);
                        if (sub.Expanded) h = Math.Max(h, item.Height);
                        sub.Placed = new Rectangle(r.X, r.Y, r.Width, h);
                        PlaceGroup(sub, sub.Placed, visible && item.Visible);
                        grow = Math.Max(grow, h - item.Height);
                    }
                    else PlaceItem(item, r, visible && item.Visible);
                    if (item.Visible) bottom = Math.Max(bottom, item.Y - shift + item.Height + grow);
                }
                shift -= grow;
                if (!rowShown && visible) shift += rowHeight;
                flowY = Math.Max(flowY, bottom);
            }
            foreach (var item in items.Where(i => i.Size.IsEmpty))
            {
                int hgt = item is LayoutControlItem li && li.Control != null ? Math.Max(li.Control.Height, 20) + 4 : 24;
                if (item is LayoutGroup sub && !sub.Size.IsEmpty) hgt = sub.Height;
                PlaceItem(item, new Rectangle(inner.X, inner.Y + flowY, inner.Width, hgt), visible && item.Visible);
                if (item.Visible) flowY += hgt;
            }
            if (g.ExpandButtonVisible && !g.Expanded) return top;
            return top + Math.Max(bottom, flowY) + side;
        }
        void PlaceItem(BaseLayoutItem item, Rectangle r, bool visible)
        {
            if (item is LayoutGroup g) { PlaceGroup(g, r, visible); return; }
            if (!(item is LayoutControlItem li)) return;
            var pad = li.Padding;
            var cell = new Rectangle(r.X + pad.Left, r.Y + pad.Top, Math.Max(0, r.Width - pad.Width), Math.Max(0, r.Height - pad.Height));
            bool caption = li.TextVisible && !string.IsNullOrEmpty(li.Text) && !(li is EmptySpaceItem);
            if (caption || li is SimpleLabelItem)
            {
                if (li.CaptionLabel == null) { li.CaptionLabel = new LayoutCaption { AutoEllipsis = true, TextAlign = ContentAlignment.MiddleLeft }; Controls.Add(li.CaptionLabel); }
                var lbl = li.CaptionLabel;
                lbl.Html = li.AllowHtmlStringInCaption ? li.Text : null;
                lbl.Text = lbl.Html == null ? li.Text : System.Text.RegularExpressions.Regex.Replace(li.Text, "<[^>]*>", "");
                XtraEditors.Style.Apply(lbl, li.AppearanceItemCaption);
                if (li.AppearanceItemCaption.TextOptions.WordWrap == WordWrap.Wrap) lbl.AutoEllipsis = false;
                lbl.Visible = visible;
                if (li is SimpleLabelItem || li.Control == null) { lbl.Bounds = cell; }
                else if (li.TextLocation == Locations.Top)
                {
                    int th = li.TextSize.Height > 0 ? li.TextSize.Height : Font.Height + 2;
                    lbl.Bounds = new Rectangle(cell.X, cell.Y, cell.Width, th);
                    cell = new Rectangle(cell.X, cell.Y + th + 2, cell.Width, Math.Max(0, cell.Height - th - 2));
                }
                else
                {
                    int tw = li.TextSize.Width > 0 && (li.TextAlignMode == TextAlignModeItem.CustomSize || li.TextAlignMode == TextAlignModeItem.UseParentOptions)
                        ? li.TextSize.Width : TextRenderer.MeasureText(lbl.Text, lbl.Font).Width + 2;
                    tw = Math.Min(tw, cell.Width);
                    lbl.Bounds = new Rectangle(cell.X, cell.Y, tw, cell.Height);
                    int gap = li.TextToControlDistance;
                    cell = new Rectangle(cell.X + tw + gap, cell.Y, Math.Max(0, cell.Width - tw - gap), cell.Height);
                }
            }
            else if (li.CaptionLabel != null) li.CaptionLabel.Visible = false;
            var c = li.Control;
            if (c == null) return;
            if (c.Parent != this) Controls.Add(c);
            int ch = c is XtraEditors.BaseEdit && !(c is XtraEditors.MemoEdit) && !(c is XtraEditors.RadioGroup) && !(c is XtraEditors.PictureEdit) && cell.Height > c.PreferredSize.Height + 8 && c.PreferredSize.Height > 0 ? Math.Min(cell.Height, Math.Max(c.Height, 20)) : cell.Height;
            c.Bounds = new Rectangle(cell.X, cell.Y + (cell.Height - ch) / 2, cell.Width, ch);
            c.Visible = visible && li.ContentVisible;
        }
        // A click on a group's caption raises its Click; a collapsible group expands or collapses first.
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var g = Items.OfType<LayoutGroup>().FirstOrDefault(i => i.Visible && new Rectangle(i.Placed.X, i.Placed.Y, i.Placed.Width, Font.Height + 8).Contains(e.Location));
            if (g == null) return;
            if (g.ExpandButtonVisible) { g.Expanded = !g.Expanded; Invalidate(); }
            g.OnClick();
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (root != null) PaintGroups(e.Graphics, root, new Point(AutoScrollPosition.X, AutoScrollPosition.Y));
        }
        void PaintGroups(Graphics gr, LayoutGroup g, Point offset)
        {
            foreach (var sub in g.Items.OfType<LayoutGroup>().Where(s => s.Visible && !(s is TabbedGroup)))
            {
                var r = sub.ExpandButtonVisible && !sub.Placed.IsEmpty ? sub.Placed : new Rectangle(offset.X + sub.X, offset.Y + sub.Y, sub.Width, sub.Height);
                if (sub.GroupBordersVisible && !sub.Size.IsEmpty)
                {
                    using (var p = new Pen(SystemColors.ControlDark)) gr.DrawRectangle(p, r.X + 1, r.Y + 1, r.Width - 3, r.Height - 3);
                    var text = sub.ExpandButtonVisible ? (sub.Expanded ? "\u25BE " : "\u25B8 ") + sub.Text : sub.Text;
                    if (sub.TextVisible) TextRenderer.DrawText(gr, text, Font, new Rectangle(r.X + 6, r.Y + 2, r.Width - 12, Font.Height + 4), ForeColor, TextFormatFlags.Left | TextFormatFlags.VerticalCenter);
                }
                if (sub.ExpandButtonVisible && !sub.Expanded) continue;
                int top = sub.GroupBordersVisible ? (sub.TextVisible ? Font.Height + 8 : 6) : 0, side = sub.GroupBordersVisible ? 6 : 0;
                PaintGroups(gr, sub, new Point(r.X + side, r.Y + top));
            }
        }
    }
}

