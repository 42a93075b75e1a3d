// Stand-in for DevExpress WinForms 22.2: DevExpress.XtraRichEdit (a RichTextBox), DevExpress.XtraNavBar
// (groups stacked with their header buttons), DevExpress.XtraSplashScreen / DevExpress.XtraWaitForm
// (a wait form shown on the calling thread) and DevExpress.XtraPrinting (a link that prints a control's image).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;

namespace DevExpress.XtraRichEdit
{
    /// <summary>
    /// RichEditControl is a RichTextBox that its Document and text properties forward to, and it
    /// applies the Appearance and scrollbar options when it is created. NavBarControl lays out each
    /// group as a header Button with either a FlowLayoutPanel of LinkView labels or a control
    /// container below it, and most changes to groups and links call PerformLayout to rerun that
    /// layout. A header click raises the cancelable Expanding or Collapsing event before it toggles
    /// the group. SplashScreenManager keeps one wait form per manager, sends caption and command
    /// calls through Invoke, which repaints the form, and restores focus when the form closes.
    /// PrintableComponentLink copies a control into a bitmap that each printed page scales into its
    /// margins.
    /// </summary>
    public enum DocumentCapability { Default, Disabled, Enabled, Hidden }
    public enum RichEditViewType { Simple, Draft, PrintLayout }
    public enum RichEditRulerVisibility { Auto, Visible, Hidden }
    public enum RichEditScrollbarVisibility { Auto, Visible, Hidden }
    public enum DocumentLayoutUnit { Document, Twip, Pixel, Point }
    public enum DocumentFormat { Undefined, PlainText, Rtf, Html, OpenXml, Mht, WordML, OpenDocument, Doc }
    public static class RichEditControlCompatibility { public static bool UseThemeFonts { get; set; } }

    public class BehaviorOptions
    {
        public DocumentCapability Drop { get; set; }
        public DocumentCapability Paste { get; set; }
        public DocumentCapability Printing { get; set; }
        public DocumentCapability ShowPopupMenu { get; set; }
        public DocumentCapability Copy { get; set; }
        public DocumentCapability Cut { get; set; }
        public DocumentCapability Zooming { get; set; }
    }
    public class CommentOptions { public bool ShowAllAuthors { get; set; } = true; }
    public class CopyPasteOptions { public bool MaintainDocumentSectionSettings { get; set; } }
    public class FieldOptions { public bool UseCurrentCultureDateTimeFormat { get; set; } }
    public class MailMergeOptions { public bool KeepLastParagraph { get; set; } }
    public class RulerOptions { public RichEditRulerVisibility Visibility { get; set; } public bool ShowLeftIndent { get; set; } = true; public bool ShowRightIndent { get; set; } = true; public bool ShowTabs { get; set; } = true; }
    public class RichEditView { readonly Control owner; internal RichEditView(Control owner) { this.owner = owner; } public Color BackColor { get => owner.BackColor; set => owner.BackColor = value; } }
    public class ScrollbarOptions { public RichEditScrollbarVisibility Visibility { get; set; } }
    public class RichEditControlOptions
    {
        public BehaviorOptions Behavior { get; } = new BehaviorOptions();
        public CommentOptions Comments { get; } = new CommentOptions();
        public CopyPasteOptions CopyPaste { get; } = new CopyPasteOptions();
        public FieldOptions Fields { get; } = new FieldOptions();
        public MailMergeOptions MailMerge { get; } = new MailMergeOptions();
        public RulerOptions HorizontalRuler { get; } = new RulerOptions();
        public RulerOptions VerticalRuler { get; } = new RulerOptions();
        public ScrollbarOptions HorizontalScrollbar { get; } = new ScrollbarOptions();
        public ScrollbarOptions VerticalScrollbar { get; } = new ScrollbarOptions();
    }
    public class SimpleView { public DevExpress.Portable.PortablePadding Padding { get; set; } public bool AllowDisplayLineNumbers { get; set; } public bool WordWrap { get; set; } = true; }
    public class RichEditViews { public SimpleView SimpleView { get; } = new SimpleView(); public SimpleView DraftView { get; } = new SimpleView(); public SimpleView PrintLayoutView { get; } = new SimpleView(); }
    public class RichEditAppearance { public AppearanceObject Text { get; } = new AppearanceObject(); }
    public class Document
    {
        readonly RichEditControl owner;
        internal Document(RichEditControl owner) { this.owner = owner; }
        public string Text { get => owner.Text; set => owner.Text = value; }
        public string RtfText { get => owner.RtfText; set => owner.RtfText = value; }
        public string HtmlText { get => owner.HtmlText; set => owner.HtmlText = value; }
        public void AppendText(string text) => owner.AppendText(text);
        public void AppendRtfText(string rtf) { owner.Select(owner.TextLength, 0); owner.SelectedRtf = rtf; }
        public void BeginUpdate() { }
        public void EndUpdate() { }
        public bool IsEmpty => owner.TextLength == 0;
    }
    public class RichEditControl : RichTextBox
    {
        public RichEditControl() { Document = new Document(this); BorderStyle = System.Windows.Forms.BorderStyle.None; }
        public Document Document { get; }
        public RichEditControlOptions Options { get; } = new RichEditControlOptions();
        /// <summary>
        /// Prints the plain Text in the control's font and in black, clipped to the first page's
        /// margins with no further pages, whereas DevExpress prints the formatted document across
        /// as many pages as it needs.
        /// </summary>
        public void Print()
        {
            using (var doc = new System.Drawing.Printing.PrintDocument())
            {
                doc.PrintPage += (s, e) => e.Graphics.DrawString(Text, Font, Brushes.Black, e.MarginBounds);
                doc.Print();
            }
        }
        public RichEditViews Views { get; } = new RichEditViews();
        public RichEditAppearance Appearance { get; } = new RichEditAppearance();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public RichEditViewType ActiveViewType { get; set; }
        public RichEditView ActiveView => new RichEditView(this);
        public DocumentLayoutUnit LayoutUnit { get; set; }
        public bool EnableToolTips { get; set; }
        public string RtfText { get => Rtf; set { try { Rtf = value ?? ""; } catch (ArgumentException) { Text = value ?? ""; } } }
        public string HtmlText
        {
            // The getter gives the plain text with line breaks as br tags and drops all
            // formatting, and the setter keeps only the text, whereas DevExpress exports and
            // imports HTML with its formatting.
            get => "<html><body>" + System.Net.WebUtility.HtmlEncode(Text).Replace("\n", "<br/>") + "</body></html>";
            set
            {
                var s = Regex.Replace(value ?? "", @"<\s*(br|/p|/div|/li|/tr)\s*/?>", "\n", RegexOptions.IgnoreCase);
                s = Regex.Replace(s, @"<[^>]*>", "");
                Text = System.Net.WebUtility.HtmlDecode(s).Trim();
            }
        }
        public void LoadDocument(string path) => LoadFile(path);
        /// <summary>
        /// Only Rtf is read as rich text here, and every other format, Html and OpenXml among them,
        /// is read as plain text, whereas DevExpress imports Html, OpenXml, Doc and the other
        /// formats it names.
        /// </summary>
        public void LoadDocument(System.IO.Stream stream, DocumentFormat format) => LoadFile(stream, format == DocumentFormat.Rtf ? RichTextBoxStreamType.RichText : RichTextBoxStreamType.PlainText);
        public void CreateNewDocument() => Clear();
        /// <summary>
        /// Font, back color and scrollbars are taken from the options only once, when the control
        /// is created, so later changes to them have no effect here, unlike DevExpress, where they
        /// take effect as they are set.
        /// </summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (Appearance.Text.Options.UseFont) Font = Appearance.Text.Font;
            if (Appearance.Text.Options.UseBackColor && !Appearance.Text.BackColor.IsEmpty) BackColor = Appearance.Text.BackColor;
            ScrollBars = Options.VerticalScrollbar.Visibility == RichEditScrollbarVisibility.Hidden ? RichTextBoxScrollBars.None : RichTextBoxScrollBars.Vertical;
        }
    }
}


namespace DevExpress.XtraNavBar
{
    public enum NavBarGroupStyle { Default, LargeIconsText, SmallIconsText, LargeIconsList, SmallIconsList, ControlContainer }
    public enum SkinExplorerBarViewScrollStyle { Default, ScrollBar, Buttons }
    [Flags] public enum NavBarDragDrop { None = 0, AllowDrag = 1, AllowDrop = 2, AllowOuterDrop = 4, Default = 8 }
    public class NavBarGroupControlContainer : Panel { public NavBarGroup OwnerGroup { get; internal set; } }
    public class NavBarItem : Component
    {
        public NavBarItem() { }
        public NavBarItem(string caption) { Caption = caption; }
        public string Caption { get; set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public Image SmallImage { get; set; }
        public event NavBarLinkEventHandler LinkClicked;
        internal void RaiseLinkClicked(NavBarLinkEventArgs e) => LinkClicked?.Invoke(this, e);
    }
    public class NavBarItemLink
    {
        public NavBarItemLink(NavBarItem item) { Item = item; }
        public NavBarItem Item { get; }
        public string Caption => Item.Caption;
        public NavBarGroup Group { get; internal set; }
        public bool Visible { get => Item.Visible; set { if (Item.Visible == value) return; Item.Visible = value; Group?.NavBar?.PerformLayout(); } }
    }
    public class NavBarItemLinkCollection : Collection<NavBarItemLink>
    {
        readonly NavBarGroup group;
        public NavBarItemLinkCollection(NavBarGroup group) { this.group = group; }
        public NavBarItemLink Add(NavBarItem item) { var l = new NavBarItemLink(item) { Group = group }; Add(l); return l; }
        public void AddRange(NavBarItemLink[] links) { foreach (var l in links) Add(l); }
        protected override void InsertItem(int index, NavBarItemLink item) { item.Group = group; base.InsertItem(index, item); group.NavBar?.PerformLayout(); }
        protected override void ClearItems() { base.ClearItems(); group.NavBar?.PerformLayout(); }
    }
    public class NavBarAppearances
    {
        public AppearanceObject GroupBackground { get; } = new AppearanceObject();
        public AppearanceObject GroupHeader { get; } = new AppearanceObject();
        public AppearanceObject Item { get; } = new AppearanceObject();
        public AppearanceObject Background { get; } = new AppearanceObject();
        public AppearanceObject Button { get; } = new AppearanceObject();
        public AppearanceObject GroupHeaderHotTracked { get; } = new AppearanceObject();
    }
    public class NavBarGroup : Component
    {
        bool expanded;
        internal Button Header;
        internal FlowLayoutPanel Links;
        public NavBarGroup() { ItemLinks = new NavBarItemLinkCollection(this); }
        public NavBarGroup(string caption) : this() { Caption = caption; }
        string caption;
        public string Caption { get => caption; set { caption = value; NavBar?.PerformLayout(); } }
        public string Name { get; set; }
        public object Tag { get; set; }
        bool visible = true;
        public bool Visible { get => visible; set { if (visible == value) return; visible = value; NavBar?.PerformLayout(); } }
        public bool Expanded { get => expanded; set { if (expanded == value) return; expanded = value; NavBar?.OnGroupExpandedChanged(this); } }
        public NavBarGroupStyle GroupStyle { get; set; }
        NavBarGroupControlContainer controlContainer;
        public NavBarGroupControlContainer ControlContainer { get => controlContainer; set { controlContainer = value; if (value != null) value.OwnerGroup = this; } }
        public int GroupClientHeight { get; set; } = 100;
        public NavBarItemLinkCollection ItemLinks { get; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceBackground { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHotTracked { get; } = new AppearanceObject();
        public AppearanceObject AppearancePressed { get; } = new AppearanceObject();
        public NavBarControl NavBar { get; internal set; }
        public int Index => NavBar?.Groups.IndexOf(this) ?? -1;
        public bool UseSmallImage { get; set; } = true;
        public Image SmallImage { get; set; }
        public SuperToolTip SuperTip { get; set; }
    }
    public class NavBarGroupCollection : Collection<NavBarGroup>
    {
        readonly NavBarControl owner;
        public NavBarGroupCollection(NavBarControl owner) { this.owner = owner; }
        public void AddRange(NavBarGroup[] groups) { foreach (var g in groups) Add(g); }
        public NavBarGroup Add() { var g = new NavBarGroup(); Add(g); return g; }
        protected override void InsertItem(int index, NavBarGroup item) { item.NavBar = owner; base.InsertItem(index, item); owner.PerformLayout(); }
        protected override void RemoveItem(int index) { owner.Detach(this[index]); base.RemoveItem(index); owner.PerformLayout(); }
        protected override void ClearItems() { foreach (var g in this) owner.Detach(g); base.ClearItems(); owner.PerformLayout(); }
    }
    public class NavBarItemCollection : Collection<NavBarItem> { public void AddRange(NavBarItem[] items) { foreach (var i in items) Add(i); } }
    public class NavBarGroupEventArgs : EventArgs { public NavBarGroupEventArgs(NavBarGroup group) { Group = group; } public NavBarGroup Group { get; } }
    public delegate void NavBarGroupEventHandler(object sender, NavBarGroupEventArgs e);
    public class NavBarGroupCancelEventArgs : NavBarGroupEventArgs { public NavBarGroupCancelEventArgs(NavBarGroup g) : base(g) { } public bool Cancel { get; set; } }
    public delegate void NavBarGroupCancelEventHandler(object sender, NavBarGroupCancelEventArgs e);
    public class NavBarLinkEventArgs : EventArgs { public NavBarLinkEventArgs(NavBarItemLink link) { Link = link; } public NavBarItemLink Link { get; } }
    public delegate void NavBarLinkEventHandler(object sender, NavBarLinkEventArgs e);
    public class CustomDrawObjectEventArgs : EventArgs
    {
        public Graphics Graphics { get; set; }
        public Rectangle RealBounds { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public object ObjectInfo { get; set; }
        public bool Handled { get; set; }
        public string Caption { get; set; }
    }
    public delegate void CustomDrawObjectEventHandler(object sender, CustomDrawObjectEventArgs e);
    public class CustomDrawNavBarElementEventArgs : CustomDrawObjectEventArgs { }
    public delegate void CustomDrawNavBarElementEventHandler(object sender, CustomDrawNavBarElementEventArgs e);
    public class NavLinkInfoArgs { public NavLinkInfoArgs(NavBarItemLink link, Rectangle bounds) { Link = link; Bounds = bounds; } public NavBarItemLink Link { get; } public Rectangle Bounds { get; } }
    internal class LinkView : Label
    {
        readonly NavBarControl owner;
        public LinkView(NavBarControl owner, NavBarItemLink link) { this.owner = owner; Link = link; AutoSize = false; Height = 22; ForeColor = Color.Blue; Cursor = Cursors.Hand; Text = link.Caption; SetStyle(ControlStyles.Selectable, true); TabStop = true; }
        public NavBarItemLink Link { get; }
        protected override void OnPaint(PaintEventArgs e)
        {
            if (!Link.Group.ItemLinks.Contains(Link)) return; // a link removed from its group is drawn no more
            var a = new CustomDrawNavBarElementEventArgs { Graphics = e.Graphics, RealBounds = ClientRectangle, ObjectInfo = new NavLinkInfoArgs(Link, ClientRectangle), Caption = Link.Caption };
            owner.RaiseCustomDrawLink(a);
            if (!a.Handled) base.OnPaint(e);
            if (Focused) ControlPaint.DrawFocusRectangle(e.Graphics, ClientRectangle);
        }
        // a link reached with Tab is clicked with Space, as the bar's keyboard navigation does
        protected override void OnKeyDown(KeyEventArgs e) { base.OnKeyDown(e); if (e.KeyCode == Keys.Space) OnClick(EventArgs.Empty); }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }
        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }
        // the link clicked takes the focus, as the bar does, also where a closed dialog left the form without it
        protected override void OnMouseDown(MouseEventArgs e) { if (!Focused) Focus(); base.OnMouseDown(e); }
    }
    public class OptionsNavPane { public int ExpandedWidth { get; set; } = 200; public bool ShowOverflowPanel { get; set; } = true; public bool ShowExpandButton { get; set; } = true; }

    public class NavBarControl : Panel, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public NavBarControl() { Groups = new NavBarGroupCollection(this); AutoScroll = true; }
        public NavBarGroupCollection Groups { get; }
        public NavBarItemCollection Items { get; } = new NavBarItemCollection();
        public NavBarGroup ActiveGroup { get; set; }
        public NavBarGroup PressedGroup { get; private set; }
        public NavBarAppearances Appearance { get; } = new NavBarAppearances();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public NavBarDragDrop DragDropFlags { get; set; }
        public int ExplorerBarGroupInterval { get; set; } = 4;
        public int ExplorerBarGroupOuterIndent { get; set; } = 4;
        public OptionsNavPane OptionsNavPane { get; } = new OptionsNavPane();
        public SkinExplorerBarViewScrollStyle SkinExplorerBarViewScrollStyle { get; set; }
        public bool StoreDefaultPaintStyleName { get; set; }
        public object PaintStyleKind { get; set; }
        public event NavBarGroupEventHandler GroupExpanded;
        public event NavBarGroupEventHandler GroupCollapsed;
        public event NavBarGroupCancelEventHandler GroupExpanding;
        public event NavBarGroupCancelEventHandler GroupCollapsing;
        public event NavBarLinkEventHandler LinkClicked;
        public event NavBarGroupEventHandler ActiveGroupChanged;
        public event CustomDrawNavBarElementEventHandler CustomDrawLink;
        internal void RaiseCustomDrawLink(CustomDrawNavBarElementEventArgs e) => CustomDrawLink?.Invoke(this, e);
        public ViewInfo.NavBarViewInfo GetViewInfo() => new ViewInfo.NavBarViewInfo(this);
        /// <summary>
        /// This event is never raised here, and group appearances and images are not drawn, whereas
        /// DevExpress raises it as it draws each group caption.
        /// </summary>
        public event CustomDrawObjectEventHandler CustomDrawGroupCaption;
        public void BeginUpdate() => SuspendLayout();
        public void EndUpdate() { ResumeLayout(false); PerformLayout(); }
        // the real bar draws its links itself, so invalidating a region of it (Invalidate, Refresh) repaints the links there; here they are child labels
        protected override void OnInvalidated(InvalidateEventArgs e)
        {
            base.OnInvalidated(e);
            foreach (var v in Controls.OfType<FlowLayoutPanel>().SelectMany(f => f.Controls.OfType<LinkView>()))
                if (RectangleToClient(v.RectangleToScreen(v.ClientRectangle)).IntersectsWith(e.InvalidRect)) v.Invalidate();
        }
        internal void Detach(NavBarGroup g) { if (g.Header != null) Controls.Remove(g.Header); if (g.Links != null) Controls.Remove(g.Links); if (g.ControlContainer != null) g.ControlContainer.Visible = false; }
        internal void OnGroupExpandedChanged(NavBarGroup g)
        {
            PerformLayout();
            (g.Expanded ? GroupExpanded : GroupCollapsed)?.Invoke(this, new NavBarGroupEventArgs(g));
        }
        void HeaderClicked(NavBarGroup g)
        {
            PressedGroup = g;
            var e = new NavBarGroupCancelEventArgs(g);
            (g.Expanded ? GroupCollapsing : GroupExpanding)?.Invoke(this, e);
            if (!e.Cancel) g.Expanded = !g.Expanded;
            if (ActiveGroup != g) { ActiveGroup = g; ActiveGroupChanged?.Invoke(this, new NavBarGroupEventArgs(g)); }
        }
        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            int y = AutoScrollPosition.Y + ExplorerBarGroupOuterIndent, w = ClientSize.Width - 2 * ExplorerBarGroupOuterIndent, x = ExplorerBarGroupOuterIndent;
            foreach (var g in Groups)
            {
                if (g.Header == null)
                {
                    var grp = g;
                    g.Header = new Button { TextAlign = ContentAlignment.MiddleLeft, FlatStyle = FlatStyle.Flat };
                    g.Header.Click += (s, e) => HeaderClicked(grp);
                    Controls.Add(g.Header);
                }
                g.Header.Text = (g.Expanded ? "▾ " : "▸ ") + g.Caption;
                g.Header.Visible = g.Visible;
                if (!g.Visible) { if (g.ControlContainer != null) g.ControlContainer.Visible = false; if (g.Links != null) g.Links.Visible = false; continue; }
                g.Header.Bounds = new Rectangle(x, y, w, 24);
                y += 24;
                Control body = null;
                if (g.GroupStyle == NavBarGroupStyle.ControlContainer && g.ControlContainer != null) body = g.ControlContainer;
                else if (g.ItemLinks.Count > 0)
                {
                    if (g.Links == null) { g.Links = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoSize = true }; Controls.Add(g.Links); }
                    // the links shown are made again only when they change, so that the focused link keeps its focus
                    if (g.Links.Controls.OfType<LinkView>().Select(v => v.Link).SequenceEqual(g.ItemLinks.Where(l => l.Visible))) foreach (Control v in g.Links.Controls) v.Width = w - 8;
                    else g.Links.Controls.Clear();
                    if (g.Links.Controls.Count == 0) foreach (var l in g.ItemLinks.Where(l => l.Visible))
                    {
                        var link = l;
                        var ll = new LinkView(this, l) { Width = w - 8, Enabled = l.Item.Enabled };
                        ll.Click += (s, e) => { var a = new NavBarLinkEventArgs(link); link.Item.RaiseLinkClicked(a); LinkClicked?.Invoke(this, a); };
                        g.Links.Controls.Add(ll);
                    }
                    body = g.Links;
                }
                if (body != null)
                {
                    if (body.Parent != this) Controls.Add(body);
                    body.Visible = g.Expanded;
                    if (g.Expanded)
                    {
                        int h = body is FlowLayoutPanel f ? f.PreferredSize.Height : g.GroupClientHeight;
                        body.Bounds = new Rectangle(x, y, w, h);
                        y += h;
                    }
                }
                y += ExplorerBarGroupInterval;
            }
            AutoScrollMinSize = new Size(0, y - AutoScrollPosition.Y);
        }
    }
}
namespace DevExpress.XtraNavBar.ViewInfo
{
    public class NavBarViewInfo
    {
        readonly NavBarControl owner;
        public NavBarViewInfo(NavBarControl owner) { this.owner = owner; }
        public NavLinkInfoArgs GetLinkInfo(NavBarItemLink link)
        {
            foreach (Control c in owner.Controls)
                if (c is FlowLayoutPanel f)
                    foreach (Control x in f.Controls)
                        if (x is LinkView v && v.Link == link) return new NavLinkInfoArgs(link, owner.RectangleToClient(v.RectangleToScreen(v.ClientRectangle)));
            return new NavLinkInfoArgs(link, Rectangle.Empty);
        }
    }
}

namespace DevExpress.XtraWaitForm
{
    public class ProgressPanel : Control
    {
        readonly Label caption = new Label { Dock = DockStyle.Top, Height = 22, Font = new Font(Control.DefaultFont, FontStyle.Bold) };
        readonly Label description = new Label { Dock = DockStyle.Top, Height = 20 };
        readonly ProgressBar bar = new ProgressBar { Dock = DockStyle.Top, Height = 14, Style = ProgressBarStyle.Marquee };
        public ProgressPanel() { Controls.Add(bar); Controls.Add(description); Controls.Add(caption); Size = new Size(246, 73); }
        public string Caption { get => caption.Text; set => caption.Text = value; }
        public string Description { get => description.Text; set => description.Text = value; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDescription { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public Image AnimationElementImage { get; set; }
        public int BarAnimationElementThickness { get; set; }
        public int CaptionToDescriptionDistance { get; set; }
        public int ImageHorzOffset { get; set; }
        public bool AutoHeight { get; set; }
        /// <summary>
        /// ShowCaption and ShowDescription are stored, but both labels stay visible, and the
        /// appearance and animation settings other than the fonts are ignored, whereas DevExpress
        /// hides a caption or description that is switched off.
        /// </summary>
        public bool ShowCaption { get; set; } = true;
        public bool ShowDescription { get; set; } = true;
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (AppearanceCaption.Options.UseFont) caption.Font = AppearanceCaption.Font;
            if (AppearanceDescription.Options.UseFont) description.Font = AppearanceDescription.Font;
        }
    }
    public class WaitForm : XtraEditors.XtraForm
    {
        public WaitForm() { FormBorderStyle = FormBorderStyle.FixedSingle; ControlBox = false; ShowInTaskbar = false; StartPosition = FormStartPosition.CenterScreen; }
        public virtual void SetCaption(string caption) { }
        public virtual void SetDescription(string description) { }
        public virtual void ProcessCommand(Enum cmd, object arg) { }
    }
}

namespace DevExpress.XtraSplashScreen
{
    public enum SplashFormStartPosition { Default, Manual }
    public class SplashScreenManager : Component
    {
        readonly Type formType;
        Form form;
        public SplashScreenManager() { }
        /// <summary>
        /// The fade flags and throwExceptionIfAlreadyOpened are ignored: the form appears at once,
        /// and ShowWaitForm on a manager that already shows a form returns silently, whereas
        /// DevExpress fades the form in and out and throws when that flag is set.
        /// </summary>
        public SplashScreenManager(Form parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut) { ParentForm = parentForm; formType = splashFormType; }
        public SplashScreenManager(Form parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut, bool throwExceptionIfAlreadyOpened) : this(parentForm, splashFormType, useFadeIn, useFadeOut) { }
        public static SplashScreenManager Default { get; private set; }
        public Form ParentForm { get; set; }
        public bool IsSplashFormVisible => form != null;
        public SplashFormStartPosition SplashFormStartPosition { get; set; }
        public Point SplashFormLocation { get; set; }
        // Shown on the calling thread, without a message loop of its own (a second loop is not safe
        // under Mono's X11 driver); it is painted whenever its text changes. Mono's form takes the focus
        // as it shows and leaves it with no control as it closes: the control that held it gets it back,
        // as a DevExpress wait form never takes it.
        Control focusedBefore;
        public void ShowWaitForm()
        {
            if (form != null || formType == null) return;
            Default = this;
            form = (Form)Activator.CreateInstance(formType, true);
            focusedBefore = FocusedControl();
            form.Show();
            form.Update();
        }
        void Invoke(Action<Form> action)
        {
            var f = form;
            if (f == null || f.IsDisposed) return;
            action(f);
            f.Update();
        }
        public void CloseWaitForm()
        {
            var f = form;
            form = null;
            if (f != null && !f.IsDisposed) { f.Close(); f.Dispose(); }
            if (Default == this) Default = null;
            if (focusedBefore != null && !focusedBefore.IsDisposed && focusedBefore.CanFocus && FocusedControl() == null) focusedBefore.Focus();
            focusedBefore = null;
        }
        static Control FocusedControl()
        {
            Control c = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.ContainsFocus);
            while (c != null && !c.Focused) c = c.Controls.Cast<Control>().FirstOrDefault(k => k.ContainsFocus);
            return c;
        }
        public void SetWaitFormCaption(string caption) => Invoke(f => (f as XtraWaitForm.WaitForm)?.SetCaption(caption));
        public void SetWaitFormDescription(string description) => Invoke(f => (f as XtraWaitForm.WaitForm)?.SetDescription(description));
        public void SendCommand(Enum cmd, object arg) => Invoke(f => (f as XtraWaitForm.WaitForm)?.ProcessCommand(cmd, arg));
        public static void ShowForm(Type type) => new SplashScreenManager(null, type, false, false).ShowWaitForm();
        public static void ShowForm(Form parent, Type type, bool fadeIn, bool fadeOut, bool throwIfOpen) => new SplashScreenManager(parent, type, fadeIn, fadeOut).ShowWaitForm();
        public static void ShowWaitForm(Form parent, Type type) => ShowForm(parent, type, false, false, false);
        public static void CloseForm() => Default?.CloseWaitForm();
        public static void CloseForm(bool throwIfNotOpen) => CloseForm();
        protected override void Dispose(bool disposing) { if (disposing) CloseWaitForm(); base.Dispose(disposing); }
    }
}

namespace DevExpress.XtraPrinting
{
    public enum TextExportMode { Value, Text }
    public class XlsxExportOptions { public XlsxExportOptions() { } public XlsxExportOptions(TextExportMode mode) { TextExportMode = mode; } public TextExportMode TextExportMode { get; set; } }
    public class XlsExportOptions { public XlsExportOptions() { } public XlsExportOptions(TextExportMode mode) { TextExportMode = mode; } public TextExportMode TextExportMode { get; set; } }
    public interface IPrintable { }
    public class PrintingSystemBase : Component { }
    public class PrintingSystem : PrintingSystemBase { public PrintingSystem() { } public PrintingSystem(IContainer container) { container?.Add(this); } }
    public class LinkBase : Component
    {
        public PrintingSystemBase PrintingSystemBase { get; set; }
        public bool Landscape { get; set; }
        public PaperKind PaperKind { get; set; } = PaperKind.A4;
        public Margins Margins { get; set; } = new Margins(100, 100, 100, 100);
        public Margins MinMargins { get; set; } = new Margins(20, 20, 20, 20);
        public bool EnablePageDialog { get; set; } = true;
    }
    public class PrintableComponentLink : LinkBase
    {
        Bitmap image;
        public PrintableComponentLink() { }
        public PrintableComponentLink(PrintingSystemBase ps) { PrintingSystemBase = ps; }
        public object Component { get; set; }
        /// <summary>
        /// Draws the control once, as it looks now, into one bitmap that the page handler in
        /// MakeDocument scales down to fit a single page, whereas DevExpress builds a paged
        /// document from the component's printable content.
        /// </summary>
        public void CreateDocument()
        {
            image?.Dispose();
            if (Component is Control c && c.Width > 0 && c.Height > 0) { image = new Bitmap(c.Width, c.Height); c.DrawToBitmap(image, new Rectangle(Point.Empty, c.Size)); }
        }
        public void CreateDocument(PrintingSystemBase ps) { PrintingSystemBase = ps; CreateDocument(); }
        PrintDocument MakeDocument()
        {
            var doc = new PrintDocument();
            doc.DefaultPageSettings.Landscape = Landscape;
            doc.DefaultPageSettings.Margins = Margins;
            foreach (PaperSize p in doc.PrinterSettings.PaperSizes) if (p.Kind == PaperKind) { doc.DefaultPageSettings.PaperSize = p; break; }
            doc.PrintPage += (s, e) =>
            {
                if (image == null) CreateDocument();
                if (image == null) return;
                var r = e.MarginBounds;
                float scale = Math.Min(1f, Math.Min(r.Width / (float)image.Width, r.Height / (float)image.Height));
                e.Graphics.DrawImage(image, r.X, r.Y, image.Width * scale, image.Height * scale);
            };
            return doc;
        }
        public void Print() { using (var d = MakeDocument()) d.Print(); }
        public void Print(string printerName) { using (var d = MakeDocument()) { d.PrinterSettings.PrinterName = printerName; d.Print(); } }
        public DialogResult PrintDlg()
        {
            using (var d = MakeDocument())
            using (var dlg = new PrintDialog { Document = d, UseEXDialog = true })
            {
                var r = dlg.ShowDialog();
                if (r == DialogResult.OK) d.Print();
                return r;
            }
        }
        public void ShowPreview() { using (var d = MakeDocument()) using (var p = new PrintPreviewDialog { Document = d }) p.ShowDialog(); }
        public void ShowPreviewDialog() => ShowPreview();
        /// <summary>
        /// Writes nothing, whereas DevExpress exports the document to a PDF file at path.
        /// </summary>
        public void ExportToPdf(string path) { }
        protected override void Dispose(bool disposing) { if (disposing) image?.Dispose(); base.Dispose(disposing); }
    }
}
