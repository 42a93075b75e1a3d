// Stand-in for DevExpress WinForms 22.2: DevExpress.XtraTab. XtraTabControl and XtraTabPage derive
// from TabControl and TabPage and raise the page-change events. A hidden page leaves the tabs, as a
// TabControl shows each of its children as a tab, and keeps its control as its parent.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;

namespace DevExpress.XtraTab
{
    /// <summary>
    /// Mirrors the DevExpress tab control on top of the WinForms one. The paint style, header
    /// orientation, header buttons, header autofill, close button mode, page images, page widths,
    /// look and feel and the appearance objects are only stored and change nothing on screen,
    /// unlike DevExpress, which draws the tabs by them.
    /// </summary>
    public enum TabHeaderLocation { Top, Bottom, Left, Right }
    public enum TabOrientation { Default, Horizontal, Vertical }
    public enum ClosePageButtonShowMode { Default, InActiveTabPageHeader, InAllTabPageHeaders, InTabControlHeader }
    public enum TabButtons { None = 0, Prev = 1, Next = 2, Close = 4, Default = 8 }

    public class PageAppearance
    {
        public AppearanceObject Header { get; } = new AppearanceObject();
        public AppearanceObject HeaderActive { get; } = new AppearanceObject();
        public AppearanceObject HeaderDisabled { get; } = new AppearanceObject();
        public AppearanceObject HeaderHotTracked { get; } = new AppearanceObject();
        public AppearanceObject PageClient { get; } = new AppearanceObject();
    }
    public class TabPageChangedEventArgs : EventArgs
    {
        public TabPageChangedEventArgs(XtraTabPage prevPage, XtraTabPage page) { PrevPage = prevPage; Page = page; }
        public XtraTabPage PrevPage { get; }
        public XtraTabPage Page { get; }
    }
    public delegate void TabPageChangedEventHandler(object sender, TabPageChangedEventArgs e);
    public class TabPageChangingEventArgs : TabPageChangedEventArgs
    {
        public TabPageChangingEventArgs(XtraTabPage prevPage, XtraTabPage page) : base(prevPage, page) { }
        public bool Cancel { get; set; }
    }
    public delegate void TabPageChangingEventHandler(object sender, TabPageChangingEventArgs e);

    public class XtraTabPage : TabPage
    {
        bool pageVisible = true;
        internal XtraTabControl OwnerInternal;
        internal int HiddenIndex;
        public XtraTabPage() { UseVisualStyleBackColor = true; }
        public PageAppearance Appearance { get; } = new PageAppearance();
        // A hidden page is out of the tab control's pages but still belongs to it.
        public new Control Parent { get => (Control)OwnerInternal ?? base.Parent; set => base.Parent = value; }
        public bool PageEnabled { get => Enabled; set => Enabled = value; }
        public bool PageVisible
        {
            get => pageVisible;
            set
            {
                if (pageVisible == value) return;
                pageVisible = value;
                var owner = OwnerInternal ?? TabControl;
                if (owner == null) return;
                if (!value) { HiddenIndex = owner.AllPages.IndexOf(this); owner.BaseRemove(this); owner.KeepHidden(this); }
                else owner.BaseInsert(this);
            }
        }
        public Image Image { get; set; }
        public string Tooltip { get => ToolTipText; set => ToolTipText = value; }
        public string TooltipTitle { get; set; }
        public ToolTipIconType TooltipIconType { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public int TabPageWidth { get; set; }
        public DefaultBoolean ShowCloseButton { get; set; } = DefaultBoolean.Default;
        public XtraTabControl TabControl => OwnerInternal ?? Parent as XtraTabControl;
    }

    public class XtraTabPageCollection : IEnumerable<XtraTabPage>
    {
        readonly XtraTabControl owner;
        internal XtraTabPageCollection(XtraTabControl owner) { this.owner = owner; }
        public int Count => owner.AllPages.Count;
        public XtraTabPage this[int index] => owner.AllPages[index];
        public XtraTabPage Add() { var p = new XtraTabPage(); Add(p); return p; }
        public XtraTabPage Add(string text) { var p = new XtraTabPage { Text = text }; Add(p); return p; }
        public void Add(XtraTabPage page) { if (owner.AllPages.Contains(page)) return; page.OwnerInternal = owner; owner.AllPages.Add(page); if (page.PageVisible) owner.BaseInsert(page); else owner.KeepHidden(page); }
        public void AddRange(XtraTabPage[] pages) { foreach (var p in pages) Add(p); }
        public void Insert(int index, XtraTabPage page) { page.OwnerInternal = owner; owner.AllPages.Insert(Math.Min(index, owner.AllPages.Count), page); if (page.PageVisible) owner.BaseInsert(page); else owner.KeepHidden(page); }
        public void Remove(XtraTabPage page) { if (!owner.AllPages.Remove(page)) return; owner.BaseRemove(page); }
        public void RemoveAt(int index) => Remove(this[index]);
        public void Clear() { owner.AllPages.Clear(); owner.BaseClear(); }
        public bool Contains(XtraTabPage page) => owner.AllPages.Contains(page);
        public int IndexOf(XtraTabPage page) => owner.AllPages.IndexOf(page);
        public void Move(int newPosition, XtraTabPage page)
        {
            owner.AllPages.Remove(page);
            owner.AllPages.Insert(Math.Max(0, Math.Min(newPosition, owner.AllPages.Count)), page);
            if (page.PageVisible) { owner.BaseRemove(page); owner.BaseInsert(page); }
        }
        public IEnumerator<XtraTabPage> GetEnumerator() => owner.AllPages.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class XtraTabHitInfo
    {
        public XtraTabPage Page { get; set; }
        public XtraTabHitTest HitTest { get; set; }
        public bool IsValid => Page != null;
    }
    public enum XtraTabHitTest { None, PageHeader, PageClient, PageHeaderButtons }

    public class XtraTabControl : TabControl, ISupportInitialize
    {
        int initCount;
        public void BeginInit() => initCount++;
        // The page the designer selects is reported, with no previous page, once code selects or shows a page.
        public void EndInit() { if (initCount > 0) initCount--; }
        public new Padding Padding { get; set; }
        internal readonly List<XtraTabPage> AllPages = new List<XtraTabPage>();
        XtraTabPage lastSelected;
        DefaultBoolean showTabHeader = DefaultBoolean.Default;
        bool silent;
        // A page's tooltip shows over its tab, as DevExpress shows it by default.
        public XtraTabControl() { TabPages = new XtraTabPageCollection(this); ShowToolTips = true; }
        public new XtraTabPageCollection TabPages { get; }
        public new AppearanceObject Appearance { get; } = new AppearanceObject();
        public PageAppearance AppearancePage { get; } = new PageAppearance();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public string PaintStyleName { get; set; }
        public XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public XtraEditors.Controls.BorderStyles BorderStylePage { get; set; }
        public TabHeaderLocation HeaderLocation { get => Alignment == TabAlignment.Bottom ? TabHeaderLocation.Bottom : Alignment == TabAlignment.Left ? TabHeaderLocation.Left : Alignment == TabAlignment.Right ? TabHeaderLocation.Right : TabHeaderLocation.Top; set => Alignment = value == TabHeaderLocation.Bottom ? TabAlignment.Bottom : value == TabHeaderLocation.Left ? TabAlignment.Left : value == TabHeaderLocation.Right ? TabAlignment.Right : TabAlignment.Top; }
        public TabOrientation HeaderOrientation { get; set; }
        public DefaultBoolean HeaderAutoFill { get; set; } = DefaultBoolean.Default;
        public ClosePageButtonShowMode ClosePageButtonShowMode { get; set; }
        public TabButtons HeaderButtons { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public object Images { get; set; }
        public int TabPageWidth { get; set; }
        public DefaultBoolean ShowTabHeader
        {
            get => showTabHeader;
            // Hiding the headers is imitated with flat, fixed tabs one pixel high. Setting True or
            // Default afterwards restores nothing, so the tabs stay flat and tiny, whereas
            // DevExpress shows the headers again.
            set { showTabHeader = value; if (value == DefaultBoolean.False) { base.Appearance = TabAppearance.FlatButtons; ItemSize = new Size(0, 1); SizeMode = TabSizeMode.Fixed; } }
        }
        public event TabPageChangedEventHandler SelectedPageChanged;
        public event TabPageChangingEventHandler SelectedPageChanging;
        /// <summary>
        /// No code in this stub raises this event and no close button is ever drawn, unlike
        /// DevExpress, which raises it when a close button in a page header or in the control
        /// header is clicked.
        /// </summary>
        public event EventHandler CloseButtonClick;
        public XtraTabPage SelectedTabPage
        {
            get => SelectedTab as XtraTabPage;
            set { if (value != null && value.Parent == this && base.TabPages.Contains(value)) { SelectByCode(value); RaiseChanged(); } }
        }
        // A page selected by code takes the focus from no control outside the tab control, as in DevExpress (Mono's tab control takes it
        // whenever a page is selected; a control that is focusing itself already is not focused again).
        static readonly FieldInfo focusing = typeof(Control).GetField("is_focusing", BindingFlags.Instance | BindingFlags.NonPublic);
        void SelectByCode(TabPage page)
        {
            bool keep = !ContainsFocus && focusing != null;
            if (keep) focusing.SetValue(this, true);
            try { SelectedTab = page; } finally { if (keep) focusing.SetValue(this, false); }
        }
        public int SelectedTabPageIndex { get => SelectedTabPage == null ? -1 : AllPages.IndexOf(SelectedTabPage); set { if (value >= 0 && value < AllPages.Count) SelectedTabPage = AllPages[value]; } }
        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is XtraTabPage p) { p.OwnerInternal = this; if (!AllPages.Contains(p)) AllPages.Add(p); if (lastSelected == null && !silent) RaiseChanged(); }
        }
        protected override void OnSelecting(TabControlCancelEventArgs e)
        {
            base.OnSelecting(e);
            if (silent) return;
            var page = e.TabPage as XtraTabPage;
            var args = new TabPageChangingEventArgs(lastSelected, page);
            SelectedPageChanging?.Invoke(this, args);
            e.Cancel = args.Cancel || (page != null && !page.PageEnabled);
        }
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); if (!silent) RaiseChanged(); }
        void RaiseChanged()
        {
            var page = SelectedTabPage;
            if (page == lastSelected || initCount > 0) return;
            var prev = lastSelected;
            lastSelected = page;
            SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(prev, page));
        }
        internal void BaseInsert(XtraTabPage page)
        {
            if (base.TabPages.Contains(page)) return;
            int pos = 0;
            foreach (var p in AllPages) { if (p == page) break; if (base.TabPages.Contains(p)) pos++; }
            // Showing a page keeps the selected one; hiding the selected page selects another.
            var selected = SelectedTab;
            silent = true;
            try { base.TabPages.Insert(pos, page); if (selected != null && SelectedTab != selected) SelectedTab = selected; } finally { silent = false; }
            ShowSelected();
        }
        // Hiding the selected page selects another one; as DevExpress does on its next layout,
        // the page change is reported once the caller's work is done.
        internal void BaseRemove(XtraTabPage page)
        {
            if (!base.TabPages.Contains(page)) return;
            silent = true;
            try { base.TabPages.Remove(page); } finally { silent = false; }
            if (SelectedTabPage == lastSelected) ShowSelected();
            else if (IsHandleCreated) { ShowSelected(false); BeginInvoke((Action)RaiseLater); }
            else { ShowSelected(false); changePending = true; }
        }
        bool changePending;
        // A page that code selected before the control was shown is the only one that shows.
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); ShowSelected(false); if (changePending) { changePending = false; BeginInvoke((Action)RaiseLater); } }
        void RaiseLater() { if (!IsDisposed) RaiseChanged(); }
        // Mono leaves the page that a removal selects hidden: only the selected page shows.
        void ShowSelected(bool raise = true)
        {
            foreach (TabPage p in base.TabPages) ((Control)p).Visible = p == SelectedTab;
            if (raise) RaiseChanged();
        }
        internal void BaseClear() { base.TabPages.Clear(); lastSelected = null; }
        static readonly FieldInfo parentField = typeof(Control).GetField("parent", BindingFlags.Instance | BindingFlags.NonPublic);
        /// <summary>The hidden page stays this control's child, as DevExpress keeps it, without a tab.</summary>
        internal void KeepHidden(XtraTabPage page) => parentField.SetValue(page, this);
        protected override void Dispose(bool disposing)
        {
            if (disposing) foreach (var page in AllPages.Where(p => !p.PageVisible).ToList()) page.Dispose();
            base.Dispose(disposing);
        }
        /// <summary>
        /// A hit is found only over a tab or over the selected page's display area. Header buttons
        /// are never reported as PageHeaderButtons, unlike DevExpress, where that hit test is given
        /// over the header buttons.
        /// </summary>
        public XtraTabHitInfo CalcHitInfo(Point point)
        {
            var hi = new XtraTabHitInfo();
            for (int i = 0; i < base.TabPages.Count; i++)
                if (GetTabRect(i).Contains(point)) { hi.Page = base.TabPages[i] as XtraTabPage; hi.HitTest = XtraTabHitTest.PageHeader; return hi; }
            if (SelectedTabPage != null && DisplayRectangle.Contains(point)) { hi.Page = SelectedTabPage; hi.HitTest = XtraTabHitTest.PageClient; }
            return hi;
        }
        /// <summary>
        /// Selects the page, which also raises the page-change events. DevExpress instead only
        /// scrolls the headers so that the page's tab comes into view, and it leaves the selection
        /// as it is.
        /// </summary>
        public void MakePageVisible(XtraTabPage page) => SelectedTabPage = page;
    }
}

namespace DevExpress.XtraTab.ViewInfo
{
    public class ClosePageButtonEventArgs : EventArgs { public object Page { get; set; } public object PrevPage { get; set; } }
}
