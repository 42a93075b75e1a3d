// Stand-in for DevExpress WinForms 22.2: DevExpress.XtraEditors, the editors and container controls.
// Each editor holds its EditValue in a System.Windows.Forms control inside it (TextBox, ComboBox,
// CheckBox, RadioButtons, PictureBox, ProgressBar...) and raises the change events; the containers
// derive from the nearest WinForms container.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public enum SettingsCompatibilityMode { Latest, v22_2, v21_2, v20_2, v19_2, v18_2 }
    public static class WindowsFormsSettings
    {
        public static SettingsCompatibilityMode DefaultSettingsCompatibilityMode { get; set; }
        public static bool IsDirectXPaintForced { get; private set; }
        /// <summary>
        /// Only records the request: nothing here reads the flag or changes how controls paint,
        /// where DevExpress switches its controls to DirectX rendering.
        /// </summary>
        public static void ForceDirectXPaint() => IsDirectXPaintForced = true;
    }
    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }
    public enum ImageLocation { Default, TopCenter, TopLeft, TopRight, MiddleCenter, MiddleLeft, MiddleRight, BottomCenter, BottomLeft, BottomRight }
    public enum ImageAlignToText { None, LeftTop, LeftCenter, LeftBottom, RightTop, RightCenter, RightBottom, TopLeft, TopCenter, TopRight, BottomLeft, BottomCenter, BottomRight }
    public enum LineLocation { Default, Left, Right, Top, Bottom, Center }
    public enum PopupWidthMode { Default, ContentWidth, UseEditorWidth }
    public enum SplitFixedPanel { None, Panel1, Panel2 }
    public enum SplitPanelVisibility { Both, Panel1, Panel2 }
    public enum SplitCollapsePanel { None, Panel1, Panel2 }
    public enum GroupStyle { Default, Light, Title, Card, Standard }

    public interface IStyleController { AppearanceObject Appearance { get; } UserLookAndFeel LookAndFeel { get; } }
    public class StyleController : Component, IStyleController
    {
        public StyleController() { }
        public StyleController(IContainer container) { container?.Add(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceFocused { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDropDown { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public BorderStyles BorderStyle { get; set; }
    }

    internal static class Style
    {
        static readonly ToolTip shared = new ToolTip();
        public static void SetToolTip(Control c, string text) { if (c != null) shared.SetToolTip(c, text); }
        public static void Apply(Control c, AppearanceObject a)
        {
            if (a == null) return;
            if (a.Options.UseBackColor && !a.BackColor.IsEmpty && c.BackColor != a.BackColor) c.BackColor = a.BackColor;
            if (a.Options.UseForeColor && !a.ForeColor.IsEmpty && c.ForeColor != a.ForeColor) c.ForeColor = a.ForeColor;
            if (a.Options.UseFont && !Equals(c.Font, a.Font)) c.Font = a.Font;
        }
        public static ContentAlignment Align(TextOptions t, ContentAlignment fallback)
        {
            if (t.HAlignment == HorzAlignment.Default && t.VAlignment == VertAlignment.Default) return fallback;
            int h = t.HAlignment == HorzAlignment.Center ? 1 : t.HAlignment == HorzAlignment.Far ? 2 : 0;
            int v = t.VAlignment == VertAlignment.Center ? 1 : t.VAlignment == VertAlignment.Bottom ? 2 : t.VAlignment == VertAlignment.Top ? 0 : 1;
            return (ContentAlignment)(1 << (v * 4 + h));
        }
    }

    /// <summary>
    /// Reads a bound value again when its source reports that a property changed: Mono's
    /// bindings do not follow INotifyPropertyChanged, which the project's view models raise. As in
    /// .NET, a change of any property that something is bound to reads every binding of that
    /// source again.
    /// </summary>
    static class BindingRefresh
    {
        static readonly System.Runtime.CompilerServices.ConditionalWeakTable<object, HashSet<string>> boundMembers = new System.Runtime.CompilerServices.ConditionalWeakTable<object, HashSet<string>>();
        internal static void Follow(IBindableComponent component)
        {
            component.DataBindings.CollectionChanged += (s, e) =>
            {
                if (e.Action != CollectionChangeAction.Add || !(e.Element is Binding binding)) return;
                var source = binding.DataSource is BindingSource bindingSource ? bindingSource.DataSource : binding.DataSource;
                if (!(source is INotifyPropertyChanged notifying)) return;
                var members = boundMembers.GetOrCreateValue(source);
                members.Add(binding.BindingMemberInfo.BindingMember);
                notifying.PropertyChanged += (o, args) =>
                {
                    var bound = binding.BindableComponent;
                    if (bound == null || (bound as Control)?.IsDisposed == true) return;
                    if (!string.IsNullOrEmpty(args.PropertyName) && !members.Contains(args.PropertyName)) return;
                    // A control that already holds its source's value is not given it again, as a DevExpress
                    // editor given its own value shows no change: a field keeps the text typed into it.
                    var shown = TypeDescriptor.GetProperties(bound).Find(binding.PropertyName, false);
                    var given = TypeDescriptor.GetProperties(source).Find(binding.BindingMemberInfo.BindingMember, false);
                    if (shown != null && given != null && Equals(shown.GetValue(bound), given.GetValue(source))) return;
                    if (bound is Control control && control.InvokeRequired) control.BeginInvoke((Action)binding.ReadValue); else binding.ReadValue();
                };
            };
        }
    }

    // ---------------- base of the editors ----------------
    public class BaseControl : Control
    {
        string toolTip;
        public BaseControl() { SetStyle(ControlStyles.SupportsTransparentBackColor, true); BindingRefresh.Follow(this); }
        public DefaultBoolean AllowHtmlTextInToolTip { get; set; }
        /// <summary>
        /// Nothing in this stub reads this look and feel: the editors keep the WinForms look of
        /// their inner controls, where DevExpress paints each control with the skin its look and
        /// feel names.
        /// </summary>
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        /// <summary>
        /// Nothing here reads the controller, so its appearance and border style never reach the
        /// editor, where DevExpress gives the editor the controller's appearance.
        /// </summary>
        public IStyleController StyleController { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public string ToolTip { get => toolTip; set { toolTip = value; ApplyToolTip(); } }
        public string ToolTipTitle { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public ToolTipAnchor ToolTipAnchor { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public bool ShowToolTips { get; set; } = true;
        public virtual bool AutoSizeInLayoutControl { get; set; }
        protected virtual void ApplyToolTip()
        {
            // A super tip shows as the text its ToString gives, in one WinForms tooltip shared by
            // all controls. ToolTipTitle, ToolTipIconType and ToolTipController are not used,
            // where DevExpress shows the title, the icon and the super tip's items in its own
            // tooltip window.
            var text = SuperTip?.ToString() ?? toolTip;
            Style.SetToolTip(this, text);
            foreach (Control c in Controls) Style.SetToolTip(c, text);
        }
        public virtual Size CalcBestSize() => GetPreferredSize(Size.Empty);
        public static string GetDisplayName(object o) => o?.ToString();
    }

    public class BaseEdit : BaseControl
    {
        readonly RepositoryItem properties;
        object editValue;
        bool updating;
        string errorText;
        static readonly ErrorProvider errors = new ErrorProvider { BlinkStyle = ErrorBlinkStyle.NeverBlink };
        protected Control InnerControl { get; }

        public BaseEdit()
        {
            properties = CreateRepositoryItem();
            properties.OwnerEditInternal = this;
            InnerControl = CreateInnerControl();
            if (InnerControl != null)
            {
                InnerControl.Dock = DockStyle.Fill;
                Controls.Add(InnerControl);
                HookInner(InnerControl);
            }
            // An inner control that takes the focus is the editor's tab stop: going back from it skips its wrapper.
            SetStyle(ControlStyles.Selectable, InnerControl == null || !InnerControl.CanSelect);
            Size = DefaultSize;
        }
        protected override Size DefaultSize => new Size(100, 20);
        protected virtual RepositoryItem CreateRepositoryItem() => new RepositoryItem();
        protected virtual Control CreateInnerControl() => null;
        protected void HookInner(Control c)
        {
            c.KeyDown += (s, e) => { OnKeyDown(e); properties.RaiseKeyDown(this, e); };
            c.KeyUp += (s, e) => OnKeyUp(e);
            c.KeyPress += (s, e) => { OnKeyPress(e); properties.RaiseKeyPress(this, e); };
            c.PreviewKeyDown += (s, e) => OnPreviewKeyDown(e);
            c.Click += (s, e) => { OnClick(e); properties.RaiseClick(this, e); };
            c.DoubleClick += (s, e) => OnDoubleClick(e);
            c.MouseDown += (s, e) => OnMouseDown(e);
            c.MouseUp += (s, e) => OnMouseUp(e);
            c.MouseClick += (s, e) => OnMouseClick(e);
            c.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            c.MouseMove += (s, e) => OnMouseMove(e);
            c.MouseEnter += (s, e) => OnMouseEnter(e);
            c.MouseLeave += (s, e) => OnMouseLeave(e);
            c.MouseWheel += (s, e) => OnMouseWheel(e);
            c.GotFocus += (s, e) => OnGotFocus(e);
            c.LostFocus += (s, e) => OnLostFocus(e);
        }
        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (InnerControl != null && !InnerControl.Focused && InnerControl.CanFocus) InnerControl.Focus();
        }
        protected override void OnValidating(CancelEventArgs e) { base.OnValidating(e); properties.RaiseValidating(this, e); if (e.Cancel) OnInvalidValue(new Exception(ErrorText ?? "")); }
        protected virtual bool OnInvalidValue(Exception sourceException) { ErrorText = sourceException?.Message; return true; }

        public RepositoryItem Properties => properties;
        internal RepositoryItem PropertiesCore => properties;
        public virtual string EditorTypeName => GetType().Name;
        public bool IsModified { get; set; }
        public object OldEditValue { get; private set; }
        public virtual bool ReadOnly { get => properties.ReadOnly; set => properties.ReadOnly = value; }
        public BorderStyles BorderStyle { get => properties.BorderStyle; set => properties.BorderStyle = value; }
        public bool IsEditorActive => ContainsFocus;
        public event EventHandler EditValueChanged;
        public event ChangingEventHandler EditValueChanging;
        public event ConvertEditValueEventHandler ParseEditValue;
        public event ConvertEditValueEventHandler FormatEditValue;
        public event CustomDisplayTextEventHandler CustomDisplayText;
        public event EventHandler Modified;

        [Bindable(true)]
        public virtual object EditValue { get => editValue; set => SetEditValue(value, false); }

        protected bool Updating => updating;
        protected void SetEditValue(object value, bool byUser)
        {
            if (ValuesEqual(editValue, value)) { if (!byUser) RefreshInner(); return; }
            if (properties.IsLoading) { OldEditValue = editValue; editValue = value; RefreshInner(); return; }
            var args = new ChangingEventArgs(editValue, value);
            EditValueChanging?.Invoke(this, args);
            properties.RaiseEditValueChanging(this, args);
            if (args.Cancel) { RefreshInner(); return; }
            OldEditValue = editValue;
            editValue = args.NewValue;
            if (byUser) { IsModified = true; Modified?.Invoke(this, EventArgs.Empty); }
            RefreshInner();
            OnEditValueChanged();
        }
        static bool ValuesEqual(object a, object b)
        {
            if (a is byte[] x && b is byte[] y) return ReferenceEquals(x, y);
            return Equals(a, b);
        }
        protected virtual void OnEditValueChanged()
        {
            // A binding taken out of DataBindings no longer takes the value, as on .NET; Mono leaves it listening.
            foreach (EventHandler handler in EditValueChanged?.GetInvocationList() ?? new Delegate[0])
                if (!(handler.Target is Binding binding) || DataBindings[binding.PropertyName] == binding) handler(this, EventArgs.Empty);
            properties.RaiseEditValueChanged(this, EventArgs.Empty);
        }
        protected void RefreshInner()
        {
            if (updating) return;
            updating = true;
            try { UpdateInner(); } finally { updating = false; }
        }
        protected virtual void UpdateInner() { if (InnerControl != null) InnerControl.Text = GetDisplayText(); }
        protected internal virtual void OnPropertiesChanged()
        {
            if (InnerControl != null)
            {
                InnerControl.Enabled = properties.Enabled;
                Style.Apply(InnerControl, properties.Appearance);
            }
            RefreshInner();
        }
        protected override void OnCreateControl() { base.OnCreateControl(); OnPropertiesChanged(); }
        protected object ParseText(string text)
        {
            var e = new ConvertEditValueEventArgs(text);
            ParseEditValue?.Invoke(this, e);
            properties.RaiseParseEditValue(this, e);
            if (e.Handled || !Equals(e.Value, text)) return e.Value;
            return ConvertText(text);
        }
        protected virtual object ConvertText(string text)
        {
            var old = editValue;
            bool numericMask = properties is RepositoryItemTextEdit t && t.Mask.MaskType == Mask.MaskType.Numeric;
            if (old != null && !(old is string) && !(old is DBNull) && old is IConvertible || numericMask)
            {
                // A numeric mask's entry without a digit yet (a sign being typed) holds 0, as an empty one does.
                if (string.IsNullOrWhiteSpace(text) || numericMask && text.IndexOfAny("0123456789".ToCharArray()) < 0) return numericMask ? (object)0m : null;
                var type = old is IConvertible && !(old is string) && !(old is DBNull) ? old.GetType() : typeof(decimal);
                try { return Convert.ChangeType(text.Trim(), type, CultureInfo.CurrentCulture); }
                catch (Exception) { return old; }
            }
            return text;
        }
        public virtual string GetDisplayText() => GetDisplayText(editValue);
        protected string GetDisplayText(object value)
        {
            var fe = new ConvertEditValueEventArgs(value);
            FormatEditValue?.Invoke(this, fe);
            if (fe.Handled) value = fe.Value;
            var text = properties.GetDisplayText(value);
            var e = new CustomDisplayTextEventArgs(value, text);
            CustomDisplayText?.Invoke(this, e);
            return e.DisplayText;
        }
        public override string Text
        {
            get => InnerControl != null ? InnerControl.Text : base.Text;
            set { if (InnerControl == null) base.Text = value; else EditValue = value; }
        }
        public string ErrorText { get => errorText; set { errorText = value; errors.SetError(this, value ?? ""); } }
        public ErrorIconAlignment ErrorIconAlignment { get => errors.GetIconAlignment(this); set => errors.SetIconAlignment(this, value); }
        public bool DoValidate() { var e = new CancelEventArgs(); OnValidating(e); if (!e.Cancel) OnValidated(EventArgs.Empty); return !e.Cancel; }
        public virtual void Reset() => EditValue = null;
        /// <summary>
        /// The key is dropped with the empty body, where DevExpress processes the message as a key
        /// pressed in the editor.
        /// </summary>
        public void SendKey(Message msg, KeyEventArgs e) { }
        public virtual void SelectAll() { }
        public void Initialize() => RefreshInner();
        public void ForceInitialize() => RefreshInner();
        public ViewInfo.BaseEditViewInfo GetViewInfo() => new ViewInfo.BaseEditViewInfo(this);
        public override Size CalcBestSize() => InnerControl?.GetPreferredSize(Size.Empty) ?? base.CalcBestSize();
    }

    // ---------------- text editors ----------------
    public class TextEdit : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTextEdit();
        public new RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)PropertiesCore;
        protected override Control CreateInnerControl()
        {
            var t = new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
            t.TextChanged += (s, e) => { if (!Updating) { typed = typing = true; try { SetEditValue(ConvertText(t.Text), true); } finally { typing = false; } } OnTextChanged(e); };
            t.Leave += (s, e) => RefreshInner();
            return t;
        }
        bool typed, typing;
        /// <summary>The text typed is parsed (ParseEditValue) when the value is taken from the editor, not on each key.</summary>
        public override object EditValue { get { TakeTyped(); return base.EditValue; } set { typed = false; base.EditValue = value; } }
        void TakeTyped() { if (typed && TextBox != null) { typed = false; SetEditValue(ParseText(TextBox.Text), true); } }
        protected override void OnValidating(CancelEventArgs e) { TakeTyped(); base.OnValidating(e); }
        protected TextBox TextBox => InnerControl as TextBox;
        public TextBox MaskBox => TextBox;
        /// <summary>Text set in code is taken as typed: the editor parses it into its value, also when it shows that text already.</summary>
        public override string Text { get => base.Text; set { if (TextBox == null) base.Text = value; else if (TextBox.Text != value) TextBox.Text = value; else SetEditValue(ParseText(value), false); } }
        protected internal override void OnPropertiesChanged()
        {
            if (TextBox != null)
            {
                var p = Properties;
                TextBox.ReadOnly = p.ReadOnly;
                TextBox.MaxLength = p.MaxLength > 0 ? p.MaxLength : 32767;
                TextBox.UseSystemPasswordChar = p.UseSystemPasswordChar;
                if (p.PasswordChar != '\0') TextBox.PasswordChar = p.PasswordChar;
                TextBox.CharacterCasing = p.CharacterCasing;
                TextBox.BorderStyle = p.BorderStyle == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
                var h = p.Appearance.TextOptions.HAlignment;
                TextBox.TextAlign = h == HorzAlignment.Center ? HorizontalAlignment.Center : h == HorzAlignment.Far ? HorizontalAlignment.Right : HorizontalAlignment.Left;
            }
            base.OnPropertiesChanged();
        }
        protected override void UpdateInner() { if (TextBox != null && !typing) TextBox.Text = GetDisplayText(); }
        public int SelectionStart { get => TextBox?.SelectionStart ?? 0; set { if (TextBox != null) TextBox.SelectionStart = value; } }
        public int SelectionLength { get => TextBox?.SelectionLength ?? 0; set { if (TextBox != null) TextBox.SelectionLength = value; } }
        public string SelectedText { get => TextBox?.SelectedText ?? ""; set { if (TextBox != null) TextBox.SelectedText = value; } }
        public override void SelectAll() => TextBox?.SelectAll();
        public void Select(int start, int length) => TextBox?.Select(start, length);
        public void DeselectAll() => TextBox?.DeselectAll();
        public void Copy() => TextBox?.Copy();
        public void Paste() => TextBox?.Paste();
        public void Cut() => TextBox?.Cut();
        public void Undo() => TextBox?.Undo();
        public override Size CalcBestSize() { var s = TextRenderer.MeasureText(Text ?? "", Font); return new Size(s.Width + 8, Math.Max(Height, s.Height + 6)); }
    }

    public class MemoEdit : TextEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMemoEdit();
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)PropertiesCore;
        protected override Control CreateInnerControl()
        {
            var t = (TextBox)base.CreateInnerControl();
            t.Multiline = true; t.ScrollBars = ScrollBars.Vertical; t.AcceptsReturn = true; t.WordWrap = true;
            return t;
        }
        protected override Size DefaultSize => new Size(100, 96);
        protected internal override void OnPropertiesChanged()
        {
            if (TextBox != null) { TextBox.WordWrap = Properties.WordWrap; TextBox.ScrollBars = Properties.ScrollBars; TextBox.AcceptsTab = Properties.AcceptsTab; }
            base.OnPropertiesChanged();
        }
        public string[] Lines { get => TextBox.Lines; set => EditValue = string.Join(Environment.NewLine, value); }
    }

    public class ButtonEdit : TextEdit
    {
        readonly FlowLayoutPanel buttonPanel = new FlowLayoutPanel { Dock = DockStyle.Right, AutoSize = true, WrapContents = false, Margin = Padding.Empty, Padding = Padding.Empty };
        public ButtonEdit() { Controls.Add(buttonPanel); BuildButtons(); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemButtonEdit();
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)PropertiesCore;
        public event ButtonPressedEventHandler ButtonClick;
        public event ButtonPressedEventHandler ButtonPressed;
        protected virtual bool ShowsButton(EditorButton b) => b.Visible;
        protected internal override void OnPropertiesChanged()
        {
            if (TextBox != null) TextBox.ReadOnly = Properties.ReadOnly || Properties.TextEditStyle != TextEditStyles.Standard;
            if (TextBox != null && Properties.TextEditStyle == TextEditStyles.HideTextEditor) TextBox.Visible = false;
            BuildButtons();
            base.OnPropertiesChanged();
        }
        void BuildButtons()
        {
            if (buttonPanel == null) return;
            buttonPanel.Controls.Clear();
            foreach (var b in Properties.Buttons)
            {
                if (!ShowsButton(b)) continue;
                var eb = b;
                var text = string.IsNullOrEmpty(b.Caption) ? b.Glyph : b.Caption;
                var w = b.Width > 0 ? b.Width : Math.Max(18, TextRenderer.MeasureText(text, Font).Width + 6);
                var btn = new Button { Text = b.Image == null ? text : "", Image = b.Image, Width = w, Height = Math.Max(18, Height - 2), Margin = Padding.Empty, Enabled = b.Enabled, Tag = b, TabStop = false, FlatStyle = FlatStyle.Flat };
                btn.Click += (s, e) => OnPressButton(new Drawing.EditorButtonObjectInfoArgs(eb));
                if (!string.IsNullOrEmpty(b.ToolTip)) Style.SetToolTip(btn, b.ToolTip);
                buttonPanel.Controls.Add(btn);
            }
        }
        protected virtual void OnPressButton(Drawing.EditorButtonObjectInfoArgs buttonInfo) => PerformClick(buttonInfo.Button);
        public virtual void PerformClick(EditorButton button)
        {
            var e = new ButtonPressedEventArgs(button);
            ButtonPressed?.Invoke(this, e);
            ButtonClick?.Invoke(this, e);
            Properties.RaiseButtonClick(this, e);
        }
    }

    public class PopupBaseEdit : ButtonEdit
    {
        ToolStripDropDown dropDown;
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPopupBase();
        public new RepositoryItemPopupBase Properties => (RepositoryItemPopupBase)PropertiesCore;
        public event CancelEventHandler QueryPopUp;
        public event EventHandler Popup;
        public event CloseUpEventHandler CloseUp;
        public event ClosedEventHandler Closed;
        public event CancelEventHandler QueryCloseUp;
        public virtual bool IsPopupOpen => dropDown != null && dropDown.Visible;
        protected override bool ShowsButton(EditorButton b) => base.ShowsButton(b);
        public override void PerformClick(EditorButton button)
        {
            if (button.Kind == ButtonPredefines.Combo || button.Kind == ButtonPredefines.DropDown) { if (IsPopupOpen) ClosePopup(); else ShowPopup(); }
            else base.PerformClick(button);
        }
        protected bool RaiseQueryPopUp()
        {
            var e = new CancelEventArgs();
            QueryPopUp?.Invoke(this, e);
            Properties.RaiseQueryPopUp(this, e);
            return !e.Cancel;
        }
        protected void RaisePopup() { Popup?.Invoke(this, EventArgs.Empty); Properties.RaisePopup(this, EventArgs.Empty); }
        protected void RaiseCloseUp(CloseUpEventArgs e)
        {
            var q = new CancelEventArgs();
            // The Cancel that QueryCloseUp handlers set is not read, so the popup closes anyway,
            // where DevExpress keeps it open when a handler cancels.
            QueryCloseUp?.Invoke(this, q); Properties.RaiseQueryCloseUp(this, q);
            CloseUp?.Invoke(this, e); Properties.RaiseCloseUp(this, e);
            if (e.AcceptValue) SetEditValue(e.Value, true);
            var c = new ClosedEventArgs(e.CloseMode);
            Closed?.Invoke(this, c); Properties.RaiseClosed(this, c);
        }
        protected virtual Control GetPopupContent() => null;
        protected virtual Size CalcPopupFormSize() => Size.Empty;
        protected virtual object GetPopupResult() => EditValue;
        public virtual void ShowPopup()
        {
            var content = GetPopupContent();
            if (content == null || Properties.ReadOnly || !RaiseQueryPopUp()) return;
            dropDown = new ToolStripDropDown { AutoSize = true, Padding = Padding.Empty };
            content.Visible = true;
            if (Properties.PopupWidthMode == PopupWidthMode.UseEditorWidth) content.Width = Width;
            if (!Properties.PopupFormSize.IsEmpty) content.Size = Properties.PopupFormSize;
            var size = CalcPopupFormSize(); if (!size.IsEmpty) content.Size = size;
            var host = new ToolStripControlHost(content) { AutoSize = false, Size = content.Size, Margin = Padding.Empty, Padding = Padding.Empty };
            dropDown.Items.Add(host);
            dropDown.Closed += (s, e) =>
            {
                dropDown.Items.Clear();
                RaiseCloseUp(new CloseUpEventArgs(GetPopupResult(), true) { CloseMode = e.CloseReason == ToolStripDropDownCloseReason.Keyboard ? PopupCloseMode.Cancel : PopupCloseMode.Normal });
            };
            dropDown.Show(this, new Point(0, Height));
            RaisePopup();
        }
        public virtual void ClosePopup() { dropDown?.Close(); }
        /// <summary>
        /// Closes as ClosePopup does. The close reason is then not Keyboard, so CloseUp gets the
        /// Normal mode with AcceptValue true and the popup's result becomes the value, where
        /// DevExpress's CancelPopup discards the changes made in the popup.
        /// </summary>
        public void CancelPopup() => ClosePopup();
        public void RefreshEditValue() => RefreshInner();
    }

    public class PopupContainerControl : PanelControl
    {
        public PopupContainerControl() { Visible = false; BorderStyle = BorderStyles.NoBorder; }
        public PopupContainerEdit OwnerEdit { get; internal set; }
    }

    public class PopupContainerEdit : PopupBaseEdit
    {
        public PopupContainerEdit() { Properties.Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPopupContainerEdit();
        public new RepositoryItemPopupContainerEdit Properties => (RepositoryItemPopupContainerEdit)PropertiesCore;
        public event QueryResultValueEventHandler QueryResultValue;
        public event QueryDisplayTextEventHandler QueryDisplayText;
        protected override Control GetPopupContent()
        {
            var c = Properties.PopupControl;
            if (c != null) c.OwnerEdit = this;
            return c;
        }
        protected override object GetPopupResult()
        {
            var e = new QueryResultValueEventArgs { Value = EditValue };
            QueryResultValue?.Invoke(this, e);
            Properties.RaiseQueryResultValue(this, e);
            return e.Value;
        }
        protected override void UpdateInner()
        {
            var e = new QueryDisplayTextEventArgs(EditValue, GetDisplayText());
            QueryDisplayText?.Invoke(this, e);
            if (TextBox != null) TextBox.Text = e.DisplayText;
        }
    }

    public class ComboBoxEdit : PopupBaseEdit
    {
        public ComboBoxEdit() { PopupItem.Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemComboBox();
        public new RepositoryItemComboBox Properties => (RepositoryItemComboBox)PropertiesCore;
        RepositoryItemComboBox ComboItem => PropertiesCore as RepositoryItemComboBox;
        RepositoryItemPopupBase PopupItem => (RepositoryItemPopupBase)PropertiesCore;
        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;
        protected ComboBox Combo => InnerControl as ComboBox;
        protected override bool ShowsButton(EditorButton b) => b.Visible && b.Kind != ButtonPredefines.Combo && b.Kind != ButtonPredefines.DropDown;
        protected override Control CreateInnerControl()
        {
            var c = new ComboBox { DropDownStyle = ComboBoxStyle.DropDown, FlatStyle = FlatStyle.Flat };
            c.SelectedIndexChanged += (s, e) => { if (!Updating) SetEditValue(c.SelectedIndex < 0 ? null : ItemValue(c.SelectedIndex), true); };
            c.TextUpdate += (s, e) => { if (!Updating && !PopupItem.ReadOnly && c.DropDownStyle == ComboBoxStyle.DropDown) { typed = true; try { SetEditValue(ParseText(c.Text), true); } finally { typed = false; } } };
            c.TextChanged += (s, e) => OnTextChanged(e);
            // A read-only editor shows its value, takes no typed keys and opens no list.
            c.KeyPress += (s, e) => { if (PopupItem.ReadOnly) e.Handled = true; };
            c.DropDown += (s, e) => { if (PopupItem.ReadOnly || !RaiseQueryPopUp()) BeginInvoke((Action)(() => c.DroppedDown = false)); else { KeepListOnScreen(c); RaisePopup(); } };
            c.DropDownClosed += (s, e) => RaiseCloseUp(new CloseUpEventArgs(EditValue, false));
            // Mono's list-only combo box opens its list on the press and raises no MouseClick.
            c.MouseDown += (s, e) => { if (c.DropDownStyle == ComboBoxStyle.DropDownList) OnMouseClick(e); };
            return c;
        }
        // Mono drops the list down at the box's left edge also where that lies beyond the screen's edge
        // (a box scrolled partly out of view): the list is kept on the screen, as DevExpress keeps its popup.
        static readonly System.Reflection.FieldInfo listField = typeof(ComboBox).GetField("listbox_ctrl", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
        static void KeepListOnScreen(ComboBox c)
        {
            if (!(listField?.GetValue(c) is Control list)) return;
            var area = Screen.FromControl(c).WorkingArea;
            list.Left = Math.Max(area.Left, Math.Min(list.Left, area.Right - list.Width));
        }
        // The index last reported: a new value at another index, chosen or set by code, reports
        // its index, as DevExpress does; a value set while the properties initialise does not.
        // Text typed in the box changes the value and its index but selects no item: that is not reported.
        int reportedIndex = -1;
        bool typed;
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            if (IndexOf(EditValue) != reportedIndex) { if (typed) reportedIndex = IndexOf(EditValue); else OnSelectedIndexChanged(); }
        }
        protected virtual void OnSelectedIndexChanged()
        {
            reportedIndex = IndexOf(EditValue);
            SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
            SelectedValueChanged?.Invoke(this, EventArgs.Empty);
            ComboItem?.RaiseSelectedIndexChanged(this, EventArgs.Empty);
        }
        protected virtual int ItemCount => ComboItem?.Items.Count ?? 0;
        protected virtual object ItemValue(int index) => ComboItem.Items[index];
        protected virtual string ItemText(int index) => PropertiesCore.GetDisplayText(ItemValue(index));
        protected virtual int IndexOf(object value) { for (int i = 0; i < ItemCount; i++) if (Equals(ItemValue(i), value)) return i; return -1; }
        protected internal override void OnPropertiesChanged()
        {
            if (Combo != null)
            {
                bool listOnly = PopupItem.TextEditStyle != TextEditStyles.Standard;
                var wanted = listOnly ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
                if (Combo.DropDownStyle != wanted) Combo.DropDownStyle = wanted;
                Combo.MaxDropDownItems = Math.Max(1, DropDownRows);
                RefillItems();
            }
            base.OnPropertiesChanged();
        }
        protected virtual int DropDownRows => ComboItem?.DropDownRows ?? 7;
        protected void RefillItems()
        {
            bool u = Updating;
            Combo.BeginUpdate();
            try
            {
                var texts = new object[ItemCount];
                for (int i = 0; i < texts.Length; i++) texts[i] = ItemText(i) ?? "";
                Combo.Items.Clear();
                Combo.Items.AddRange(texts);
            }
            finally { Combo.EndUpdate(); }
        }
        protected override void UpdateInner()
        {
            if (Combo == null) return;
            if (Combo.Items.Count != ItemCount) RefillItems();
            int i = IndexOf(EditValue);
            // A list-only box shows its value as text also where the value is not one of its items
            // (the text "2" among the numbers): its list shows no other text than its items'.
            if (i < 0 && Combo.DropDownStyle == ComboBoxStyle.DropDownList && EditValue != null && GetDisplayText() is var shown && shown != "") i = Combo.FindStringExact(shown);
            Combo.SelectedIndex = i;
            // The text being typed stays as typed, caret and all, also where code sets the value it shows;
            // its display format shows once another value is set.
            if (i < 0 && Combo.DropDownStyle == ComboBoxStyle.DropDown && !typed && !(Combo.ContainsFocus && Equals(ConvertText(Combo.Text), ConvertText(GetDisplayText())))) Combo.Text = GetDisplayText();
        }
        public int SelectedIndex
        {
            get => Combo?.SelectedIndex ?? -1;
            set { if (value >= 0 && value < ItemCount) EditValue = ItemValue(value); else EditValue = null; }
        }
        public object SelectedItem { get => SelectedIndex < 0 ? null : ItemValue(SelectedIndex); set => EditValue = value; }
        public override void ShowPopup() { if (Combo != null) Combo.DroppedDown = true; }
        public override void ClosePopup() { if (Combo != null) Combo.DroppedDown = false; }
        public override bool IsPopupOpen => Combo != null && Combo.DroppedDown;
        public override void SelectAll() { if (Combo != null && Combo.DropDownStyle == ComboBoxStyle.DropDown) Combo.SelectAll(); }
        public new int SelectionStart { get => Combo?.SelectionStart ?? 0; set { if (Combo != null) Combo.SelectionStart = value; } }
        public new int SelectionLength { get => Combo?.SelectionLength ?? 0; set { if (Combo != null) Combo.SelectionLength = value; } }
    }

    public class ImageComboBoxEdit : ComboBoxEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemImageComboBox();
        public new RepositoryItemImageComboBox Properties => (RepositoryItemImageComboBox)PropertiesCore;
        protected override int ItemCount => Properties.Items.Count;
        protected override object ItemValue(int index) => Properties.Items[index].Value;
        protected override string ItemText(int index) => Properties.Items[index].Description;
    }

    public class LookUpEditBase : ComboBoxEdit
    {
        IList rows = new object[0];
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemLookUpEditBase();
        public new RepositoryItemLookUpEditBase Properties => (RepositoryItemLookUpEditBase)PropertiesCore;
        protected internal override void OnPropertiesChanged()
        {
            rows = Properties.GetList();
            // A lookup left at the Standard text style becomes list-only here, so no text can be
            // typed into it, where DevExpress's Standard lookup takes typed text and completes it
            // from the list.
            if (Combo != null && Properties.TextEditStyle == TextEditStyles.Standard) Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            base.OnPropertiesChanged();
        }
        protected override int DropDownRows => Properties.DropDownRows;
        protected override int ItemCount => rows.Count;
        protected override object ItemValue(int index) => Properties.GetRowValue(rows[index], Properties.ValueMember);
        protected override string ItemText(int index) => Properties.DisplayFormat.GetDisplayText(Properties.GetRowValue(rows[index], Properties.DisplayMember));
        protected override int IndexOf(object value) { for (int i = 0; i < ItemCount; i++) if (RepositoryItemLookUpEditBase.SameValue(ItemValue(i), value)) return i; return -1; }
        protected override void OnSelectedIndexChanged() { base.OnSelectedIndexChanged(); }
        public int ItemIndex { get => SelectedIndex; set => SelectedIndex = value; }
        public object GetSelectedDataRow() { int i = IndexOf(EditValue); return i < 0 ? null : rows[i]; }
        public object GetColumnValue(string fieldName) => Properties.GetRowValue(GetSelectedDataRow(), fieldName);
        public object GetColumnValue(LookUpColumnInfo column) => GetColumnValue(column.FieldName);
        public void RefreshDataSource() => OnPropertiesChanged();
        public override string Text { get => base.Text; set { var k = Properties.GetKeyValueByDisplayText(value); if (k != null) EditValue = k; } }
    }

    public class LookUpEdit : LookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemLookUpEdit();
        public new RepositoryItemLookUpEdit Properties => (RepositoryItemLookUpEdit)PropertiesCore;
    }

    /// <summary>
    /// Grid and search lookups open the same plain combo box list of display texts as LookUpEdit,
    /// where DevExpress drops down a grid, with a search panel for SearchLookUpEdit.
    /// </summary>
    public class GridLookUpEditBase : LookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemGridLookUpEdit();
        public new RepositoryItemGridLookUpEdit Properties => (RepositoryItemGridLookUpEdit)PropertiesCore;
    }
    public class GridLookUpEdit : GridLookUpEditBase { }
    public class SearchLookUpEdit : GridLookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSearchLookUpEdit();
        public new RepositoryItemSearchLookUpEdit Properties => (RepositoryItemSearchLookUpEdit)PropertiesCore;
    }

    public class SpinEdit : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSpinEdit();
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)PropertiesCore;
        NumericUpDown Spin => InnerControl as NumericUpDown;
        protected override bool ShowsButton(EditorButton b) => false;
        protected override Control CreateInnerControl()
        {
            var n = new NumericUpDown { Minimum = decimal.MinValue, Maximum = decimal.MaxValue, DecimalPlaces = 2 };
            n.ValueChanged += (s, e) => { if (!Updating) SetEditValue(n.Value, true); };
            return n;
        }
        protected internal override void OnPropertiesChanged()
        {
            if (Spin != null)
            {
                var p = Properties;
                bool limited = p.MinValue != 0 || p.MaxValue != 0;
                Spin.Minimum = limited ? p.MinValue : decimal.MinValue;
                Spin.Maximum = limited ? p.MaxValue : decimal.MaxValue;
                Spin.Increment = p.Increment;
                Spin.DecimalPlaces = p.IsFloatValue ? 2 : 0;
                Spin.ReadOnly = p.ReadOnly;
            }
            base.OnPropertiesChanged();
        }
        protected override void UpdateInner()
        {
            if (Spin == null) return;
            decimal v = 0;
            try { if (EditValue != null && !(EditValue is DBNull)) v = Convert.ToDecimal(EditValue, CultureInfo.CurrentCulture); } catch (Exception) { }
            Spin.Value = Math.Max(Spin.Minimum, Math.Min(Spin.Maximum, v));
        }
        public decimal Value { get { try { return EditValue == null || EditValue is DBNull ? 0 : Convert.ToDecimal(EditValue); } catch (Exception) { return 0; } } set => EditValue = value; }
    }

    public class DateEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemDateEdit();
        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)PropertiesCore;
        DateTimePicker Picker => InnerControl as DateTimePicker;
        protected override bool ShowsButton(EditorButton b) => false;
        /// <summary>
        /// ShowPopup opens nothing for this editor because it gives no popup content, where
        /// DevExpress opens its calendar; a date is picked only in the DateTimePicker's own
        /// drop-down.
        /// </summary>
        protected override Control CreateInnerControl()
        {
            var d = new DateTimePicker();
            d.ValueChanged += (s, e) => { if (!Updating) SetEditValue(d.Value, true); };
            return d;
        }
        /// <summary>
        /// A null or non-date value leaves the picker on the date it showed before, where
        /// DevExpress shows the editor empty, with its null text, for null.
        /// </summary>
        protected override void UpdateInner() { if (Picker != null && EditValue is DateTime t) Picker.Value = t; }
        public DateTime DateTime { get => EditValue is DateTime t ? t : DateTime.MinValue; set => EditValue = value; }
    }

    // ---------------- check, radio, picture, progress ----------------
    public class CheckEdit : BaseEdit
    {
        public CheckEdit() { EditValue = false; }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckEdit();
        public new RepositoryItemCheckEdit Properties => (RepositoryItemCheckEdit)PropertiesCore;
        CheckBox Box => InnerControl as CheckBox;
        public event EventHandler CheckedChanged;
        public event EventHandler CheckStateChanged;
        protected override Size DefaultSize => new Size(75, 19);
        protected override Control CreateInnerControl()
        {
            var c = new CheckBox { Text = "Check", AutoEllipsis = true };
            c.CheckStateChanged += (s, e) => { if (!Updating) CheckState = c.CheckState; };
            return c;
        }
        protected override void UpdateInner()
        {
            if (Box == null) return;
            Box.Text = Properties.Caption;
            Box.ThreeState = Properties.AllowGrayed;
            Box.CheckState = CheckState;
            Box.Enabled = !Properties.ReadOnly && Properties.Enabled;
            Box.CheckAlign = Properties.GlyphAlignment == HorzAlignment.Far ? ContentAlignment.MiddleRight : Properties.GlyphAlignment == HorzAlignment.Center ? ContentAlignment.MiddleCenter : ContentAlignment.MiddleLeft;
            Box.TextAlign = ContentAlignment.MiddleLeft;
            var wrap = Properties.Appearance.TextOptions.WordWrap == WordWrap.Wrap;
            Box.AutoEllipsis = !wrap;
        }
        public CheckState CheckState
        {
            get
            {
                var v = EditValue;
                if (RepositoryItemLookUpEditBase.SameValue(Properties.ValueChecked, v)) return CheckState.Checked;
                if (RepositoryItemLookUpEditBase.SameValue(Properties.ValueUnchecked, v)) return CheckState.Unchecked;
                if (Properties.AllowGrayed) return CheckState.Indeterminate;
                return Properties.NullStyle == StyleIndeterminate.Checked ? CheckState.Checked : Properties.NullStyle == StyleIndeterminate.Grayed ? CheckState.Indeterminate : CheckState.Unchecked;
            }
            set => EditValue = value == CheckState.Checked ? Properties.ValueChecked : value == CheckState.Unchecked ? Properties.ValueUnchecked : Properties.ValueGrayed;
        }
        public bool Checked { get => CheckState == CheckState.Checked; set => CheckState = value ? CheckState.Checked : CheckState.Unchecked; }
        public override string Text { get => Properties.Caption; set { Properties.Caption = value; RefreshInner(); } }
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            if (Checked && Properties.RadioGroupIndex >= 0 && Parent != null)
                foreach (Control c in Parent.Controls)
                    if (c != this && c is CheckEdit o && o.Properties.RadioGroupIndex == Properties.RadioGroupIndex && o.Checked) o.Checked = false;
            CheckedChanged?.Invoke(this, EventArgs.Empty);
            CheckStateChanged?.Invoke(this, EventArgs.Empty);
            Properties.RaiseCheckedChanged(this, EventArgs.Empty);
        }
        public override Size CalcBestSize() => Box?.GetPreferredSize(Size.Empty) ?? base.CalcBestSize();
        public void Toggle() => Checked = !Checked;
    }

    public class RadioGroup : BaseEdit
    {
        readonly List<RadioButton> buttons = new List<RadioButton>();
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemRadioGroup();
        public new RepositoryItemRadioGroup Properties => (RepositoryItemRadioGroup)PropertiesCore;
        public event EventHandler SelectedIndexChanged;
        protected override Size DefaultSize => new Size(100, 96);
        protected override Control CreateInnerControl() => new Panel();
        protected internal override void OnPropertiesChanged()
        {
            if (InnerControl != null) Rebuild();
            base.OnPropertiesChanged();
        }
        void Rebuild()
        {
            if (buttons.Count == Properties.Items.Count)
            {
                for (int i = 0; i < buttons.Count; i++) { buttons[i].Text = Properties.Items[i].Description; buttons[i].Enabled = Properties.Items[i].Enabled && !Properties.ReadOnly; }
                LayoutButtons(); return;
            }
            InnerControl.Controls.Clear();
            buttons.Clear();
            for (int i = 0; i < Properties.Items.Count; i++)
            {
                int index = i;
                var r = new RadioButton { Text = Properties.Items[i].Description, AutoEllipsis = true, Enabled = Properties.Items[i].Enabled && !Properties.ReadOnly };
                r.CheckedChanged += (s, e) => { if (!Updating && r.Checked) { SetEditValue(Properties.Items[index].Value, true); } };
                r.Click += (s, e) => OnClick(e);
                r.MouseUp += (s, e) => OnMouseUp(e);
                r.MouseDown += (s, e) => r.Focus();
                buttons.Add(r);
                InnerControl.Controls.Add(r);
            }
            LayoutButtons();
            RefreshInner();
        }
        void LayoutButtons()
        {
            int n = buttons.Count;
            if (n == 0) return;
            var area = InnerControl.ClientRectangle;
            // Without a column count the items stand under each other as far as the height takes them.
            int fit = Math.Max(1, Math.Min(n, area.Height / (Font.Height + 6)));
            int cols = Properties.Columns > 0 ? Math.Min(Properties.Columns, n) : (n + fit - 1) / fit;
            int rows = (n + cols - 1) / cols;
            int w = Math.Max(1, area.Width / cols), h = Math.Max(1, area.Height / rows);
            for (int i = 0; i < n; i++) buttons[i].Bounds = new Rectangle(area.X + (i % cols) * w + 2, area.Y + (i / cols) * h, w - 4, h);
        }
        protected override void OnResize(EventArgs e) { base.OnResize(e); if (InnerControl != null) LayoutButtons(); }
        protected override void UpdateInner()
        {
            int sel = SelectedIndex;
            for (int i = 0; i < buttons.Count; i++) buttons[i].Checked = i == sel;
        }
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            // A value that no item holds leaves the index where it was (-1): no index change is raised.
            if (Properties.Items.GetItemIndexByValue(OldEditValue) == SelectedIndex) return;
            SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
            Properties.RaiseSelectedIndexChanged(this, EventArgs.Empty);
        }
        public int SelectedIndex
        {
            // Readable while the base control is made (Mono reads the Text then), before the items are.
            get => PropertiesCore == null ? -1 : Properties.Items.GetItemIndexByValue(EditValue);
            set => EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value].Value : null;
        }
        /// <summary>The arrow keys choose the enabled item before (Up, Left) or after (Down, Right) the chosen one, as a click on it does.</summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            int step = keyData == Keys.Up || keyData == Keys.Left ? -1 : keyData == Keys.Down || keyData == Keys.Right ? 1 : 0;
            if (step == 0) return base.ProcessDialogKey(keyData);
            for (int i = SelectedIndex + step; i >= 0 && i < buttons.Count; i += step)
                if (buttons[i].Enabled) { buttons[i].Focus(); buttons[i].Checked = true; break; }
            return true;
        }
        public Rectangle GetItemRectangle(int index) => index >= 0 && index < buttons.Count ? buttons[index].Bounds : Rectangle.Empty;
        public override string Text { get => SelectedIndex < 0 ? "" : Properties.Items[SelectedIndex].Description; set { } }
    }

    public class PictureEdit : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPictureEdit();
        public new RepositoryItemPictureEdit Properties => (RepositoryItemPictureEdit)PropertiesCore;
        PictureBox Box => InnerControl as PictureBox;
        public event EventHandler ImageChanged;
        protected override Control CreateInnerControl() => new PictureBox();
        // The box shows a 32-bit copy of a 24-bit image: Mono paints no 24-bit image on screen
        // that is as large as its box, as a drawing made to the size of the editor is.
        Bitmap shownCopy;
        protected override void UpdateInner()
        {
            if (Box == null) return;
            var previousCopy = shownCopy;
            var image = Image;
            shownCopy = image?.PixelFormat == System.Drawing.Imaging.PixelFormat.Format24bppRgb ? new Bitmap(image) : null;
            Box.Image = shownCopy ?? image;
            previousCopy?.Dispose();
            var m = Properties.SizeMode;
            Box.SizeMode = m == PictureSizeMode.Stretch || m == PictureSizeMode.StretchHorizontal || m == PictureSizeMode.StretchVertical ? PictureBoxSizeMode.StretchImage
                : m == PictureSizeMode.Zoom ? PictureBoxSizeMode.Zoom
                : m == PictureSizeMode.Squeeze ? (Image != null && (Image.Width > Box.Width || Image.Height > Box.Height) ? PictureBoxSizeMode.Zoom : PictureBoxSizeMode.CenterImage)
                : PictureBoxSizeMode.CenterImage;
        }
        protected override void OnEditValueChanged() { base.OnEditValueChanged(); ImageChanged?.Invoke(this, EventArgs.Empty); }
        public Image Image
        {
            get
            {
                if (EditValue is Image i) return i;
                if (EditValue is byte[] b && b.Length > 0) { try { return Image.FromStream(new System.IO.MemoryStream(b)); } catch (ArgumentException) { return null; } }
                return null;
            }
            set => EditValue = value;
        }
        public override string Text { get => ""; set { } }
    }

    public class ProgressBarControl : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemProgressBar();
        public new RepositoryItemProgressBar Properties => (RepositoryItemProgressBar)PropertiesCore;
        protected ProgressBar Bar => InnerControl as ProgressBar;
        protected override Control CreateInnerControl() => new ProgressBar();
        protected override void UpdateInner()
        {
            if (Bar == null) return;
            Bar.Minimum = Properties.Minimum;
            Bar.Maximum = Math.Max(Properties.Minimum, Properties.Maximum);
            Bar.Step = Properties.Step;
            Bar.Value = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, Position));
        }
        public int Position
        {
            get { try { return EditValue == null || EditValue is DBNull ? Properties.Minimum : Convert.ToInt32(EditValue); } catch (Exception) { return 0; } }
            set => EditValue = value;
        }
        public void PerformStep() => Position += Properties.Step;
        public void Increment(int value) => Position += value;
        public override string Text { get => ""; set { } }
    }
    public class MarqueeProgressBarControl : ProgressBarControl
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMarqueeProgressBar();
        public new RepositoryItemMarqueeProgressBar Properties => (RepositoryItemMarqueeProgressBar)PropertiesCore;
        protected override Control CreateInnerControl() => new ProgressBar { Style = ProgressBarStyle.Marquee, MarqueeAnimationSpeed = 100 };
        protected override void UpdateInner() { if (Bar != null) { Bar.Style = Properties.Stopped ? ProgressBarStyle.Blocks : ProgressBarStyle.Marquee; } }
        public override string Text { get => base.Text; set { } }
    }

    // ---------------- labels and buttons ----------------
    public class LabelControl : Label, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        LabelAutoSizeMode autoSizeMode;
        string toolTip;
        public LabelControl() { AutoSize = true; BindingRefresh.Follow(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHovered { get; } = new AppearanceObject();
        public AppearanceObject AppearancePressed { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public IStyleController StyleController { get; set; }
        public LabelAutoSizeMode AutoSizeMode
        {
            get => autoSizeMode;
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; FitHeight(); }
        }
        /// <summary>
        /// HTML tags in the text are drawn as they stand, where DevExpress renders its markup when
        /// this is set; here the flag only makes a click raise HyperlinkClick.
        /// </summary>
        public bool AllowHtmlString { get; set; }
        public ImageAlignToText ImageAlignToText { get; set; }
        public LineLocation LineLocation { get; set; }
        /// <summary>
        /// LineVisible, LineLocation, LineOrientation and ShowLineShadow draw no line in this stub,
        /// unlike DevExpress's label.
        /// </summary>
        public bool LineVisible { get; set; }
        public LabelLineOrientation LineOrientation { get; set; }
        public bool ShowLineShadow { get; set; }
        public bool ShowToolTips { get; set; } = true;
        public new BorderStyles BorderStyle { get; set; }
        public LabelImageOptions ImageOptions { get; } = new LabelImageOptions();
        public string ToolTip { get => toolTip; set { toolTip = value; Style.SetToolTip(this, value); } }
        public string ToolTipTitle { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public event HyperlinkClickEventHandler HyperlinkClick;
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); FitHeight(); }
        int fittedWidth = -1;
        // The height follows a new width only: a layout that sets the height back is left alone, so the two do not take turns.
        protected override void OnResize(EventArgs e) { base.OnResize(e); if ((autoSizeMode == LabelAutoSizeMode.Vertical || autoSizeMode == LabelAutoSizeMode.Vertical) && Width != fittedWidth) FitHeight(); }
        void FitHeight()
        {
            if (autoSizeMode != LabelAutoSizeMode.Vertical && autoSizeMode != LabelAutoSizeMode.Vertical) return;
            fittedWidth = Width;
            var h = TextRenderer.MeasureText(Text ?? "", Font, new Size(Math.Max(1, Width), int.MaxValue), TextFormatFlags.WordBreak).Height;
            if (h > 0 && h != Height) Height = h;
        }
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            Style.Apply(this, Appearance);
            TextAlign = Style.Align(Appearance.TextOptions, TextAlign);
            if (Appearance.Image != null) Image = Appearance.Image;
            if (ImageOptions.Image != null) Image = ImageOptions.Image;
        }
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            // Any click on the label raises HyperlinkClick, with the Tag or the whole text as the
            // link, where DevExpress raises it only for a click on a link in the markup and gives
            // that link's target.
            if (AllowHtmlString || this is HyperlinkLabelControl) HyperlinkClick?.Invoke(this, new HyperlinkClickEventArgs { Text = Text, Link = Tag as string ?? Text });
        }
        public Size CalcBestSize() => GetPreferredSize(Size.Empty);
        // Text taller than a fixed-size label is cut at its edge rather than left out.
        protected override void OnPaint(PaintEventArgs e)
        {
            if (Image != null || AutoSize) { base.OnPaint(e); return; }
            var a = (int)TextAlign;
            var flags = TextFormatFlags.WordBreak | ((a & 0x444) != 0 ? TextFormatFlags.Right : (a & 0x222) != 0 ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left)
                | ((a & 0x700) != 0 ? TextFormatFlags.Bottom : (a & 0x70) != 0 ? TextFormatFlags.VerticalCenter : TextFormatFlags.Top);
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, Enabled ? ForeColor : SystemColors.GrayText, flags);
        }
    }
    public enum LabelLineOrientation { Default, Horizontal, Vertical }
    public class LabelImageOptions { public Image Image { get; set; } public ContentAlignment Alignment { get; set; } }
    public class HyperlinkLabelControl : LabelControl
    {
        public HyperlinkLabelControl() { ForeColor = Color.Blue; Cursor = Cursors.Hand; Font = new Font(Font, FontStyle.Underline); }
    }

    public class SimpleButtonImageOptions
    {
        public Image Image { get; set; }
        public ImageLocation Location { get; set; }
        public ImageAlignToText ImageToTextAlignment { get; set; }
        public int ImageToTextIndent { get; set; }
        public object SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
    }
    public class SimpleButton : Button
    {
        string toolTip;
        public SimpleButton() { BindingRefresh.Follow(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHovered { get; } = new AppearanceObject();
        public AppearanceObject AppearancePressed { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public IStyleController StyleController { get; set; }
        public BorderStyles ButtonStyle { get; set; }
        public SimpleButtonImageOptions ImageOptions { get; } = new SimpleButtonImageOptions();
        /// <summary>Kept, not handed to the button: DevExpress draws the caption in the middle whatever the padding, where Mono's button drops a caption its padding leaves no room for.</summary>
        public new Padding Padding { get; set; }
        public ImageLocation ImageLocation { get => ImageOptions.Location; set => ImageOptions.Location = value; }
        public bool AllowFocus { get => GetStyle(ControlStyles.Selectable); set { SetStyle(ControlStyles.Selectable, value); TabStop = value && TabStop; } }
        public bool AllowGlyphSkinning { get; set; }
        public bool AutoWidthInLayoutControl { get; set; }
        public bool ShowFocusRectangle { get; set; } = true;
        public bool AllowHtmlDraw { get; set; }
        public BorderStyles BorderStyle { get; set; }
        public string ToolTip { get => toolTip; set { toolTip = value; Style.SetToolTip(this, value); } }
        public string ToolTipTitle { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public ToolTipController ToolTipController { get; set; }
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            Style.Apply(this, Appearance);
            if (ImageOptions.Image != null && Image == null) Image = ImageOptions.Image;
            if (Image != null)
            {
                var l = ImageOptions.Location;
                ImageAlign = l == ImageLocation.MiddleCenter ? ContentAlignment.MiddleCenter : l == ImageLocation.MiddleRight ? ContentAlignment.MiddleRight : l == ImageLocation.TopCenter ? ContentAlignment.TopCenter : ContentAlignment.MiddleLeft;
                if (!string.IsNullOrEmpty(Text) && l != ImageLocation.MiddleCenter) TextImageRelation = l == ImageLocation.MiddleRight ? TextImageRelation.TextBeforeImage : TextImageRelation.ImageBeforeText;
            }
        }
        /// <summary>The caption's size, all its lines, with the button's margins, as DevExpress measures it (Mono's button gives its own size back).</summary>
        public Size CalcBestSize() => TextRenderer.MeasureText(Text ?? "", Appearance.Options.UseFont ? Appearance.Font : Font) + new Size(12, 8);
        protected virtual Drawing.BaseControlPainter CreatePainter() => new Drawing.BaseButtonPainter();
        protected virtual ViewInfo.BaseStyleControlViewInfo CreateViewInfo() => new ViewInfo.SimpleButtonViewInfo(this);
    }
    public class DropDownButton : SimpleButton
    {
        public object DropDownControl { get; set; }
        public bool ShowArrowButton { get; set; } = true;
        public bool ActAsDropDown { get; set; }
        public DropDownArrowStyle DropDownArrowStyle { get; set; }
        public event EventHandler ArrowButtonClick;
        public event EventHandler ShowDropDownControl;
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (DropDownControl != null && (ActAsDropDown || !HasClickHandlers)) ShowDropDown();
        }
        bool HasClickHandlers => Events[clickKey] != null;
        static readonly object clickKey = typeof(Control).GetField("EventClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static)?.GetValue(null) ?? new object();
        public void ShowDropDown()
        {
            ArrowButtonClick?.Invoke(this, EventArgs.Empty);
            ShowDropDownControl?.Invoke(this, EventArgs.Empty);
            if (DropDownControl is XtraBars.PopupMenu pm) pm.ShowPopup(PointToScreen(new Point(0, Height)));
            else if (DropDownControl is XtraBars.PopupControlContainer pc) pc.ShowPopup(PointToScreen(new Point(0, Height)));
            else if (DropDownControl is ContextMenuStrip cm) cm.Show(this, new Point(0, Height));
        }
        public void HideDropDown() { if (DropDownControl is XtraBars.PopupMenu pm) pm.HidePopup(); }
    }
    public enum DropDownArrowStyle { Default, SplitButton, Show, Hide }
    public class CheckButton : SimpleButton
    {
        bool isChecked;
        public bool Checked { get => isChecked; set { if (isChecked == value) return; isChecked = value; Invalidate(); CheckedChanged?.Invoke(this, EventArgs.Empty); if (value) UncheckGroup(); } }
        public int GroupIndex { get; set; } = -1;
        public bool AllowAllUnchecked { get; set; } = true;
        public event EventHandler CheckedChanged;
        protected override void OnClick(EventArgs e)
        {
            if (!(Checked && GroupIndex >= 0 && !AllowAllUnchecked)) Checked = !Checked;
            base.OnClick(e);
        }
        void UncheckGroup()
        {
            if (GroupIndex < 0 || Parent == null) return;
            foreach (Control c in Parent.Controls) if (c != this && c is CheckButton b && b.GroupIndex == GroupIndex) b.Checked = false;
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Checked) using (var p = new Pen(SystemColors.Highlight, 2)) e.Graphics.DrawRectangle(p, 1, 1, Width - 3, Height - 3);
        }
    }

    // ---------------- containers ----------------
    public class PanelControl : Panel, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        BorderStyles borderStyle;
        public PanelControl() { BorderStyle = BorderStyles.Default; }
        public bool AlwaysScrollActiveControlIntoView { get; set; } = true;
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public new BorderStyles BorderStyle
        {
            get => borderStyle;
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : value == BorderStyles.Style3D ? System.Windows.Forms.BorderStyle.Fixed3D : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        public Image ContentImage { get => BackgroundImage; set => BackgroundImage = value; }
        public ContentAlignment ContentImageAlignment { get; set; }
        public bool UseDisabledStatePainter { get; set; } = true;
        public bool AllowTouchScroll { get; set; }
        public ToolTipController ToolTipController { get; set; }
        protected override void OnCreateControl() { base.OnCreateControl(); Style.Apply(this, Appearance); }
    }
    public class GroupControl : PanelControl
    {
        bool showCaption = true;
        public GroupControl() { }
        public bool ShowCaption { get => showCaption; set { showCaption = value; PerformLayout(); Invalidate(); } }
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        /// <summary>
        /// CaptionLocation, GroupStyle and CaptionImage are not used by the painting below, which
        /// always draws the caption as a band across the top, where DevExpress places the caption
        /// on the side CaptionLocation names and draws the caption image.
        /// </summary>
        public Locations CaptionLocation { get; set; }
        public GroupStyle GroupStyle { get; set; }
        public CaptionImageOptions CaptionImageOptions { get; } = new CaptionImageOptions();
        public Image CaptionImage { get => CaptionImageOptions.Image; set => CaptionImageOptions.Image = value; }
        // A group without caption text gives its caption band to the content.
        public int CaptionHeight => showCaption && !string.IsNullOrEmpty(Text) ? Font.Height + 8 : 0;
        public event CustomButtonEventHandler CustomButtonClick;
        public override Rectangle DisplayRectangle
        {
            get { var r = base.DisplayRectangle; int h = CaptionHeight; r.Y += h; r.Height = Math.Max(0, r.Height - h); return r; }
        }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Invalidate(); }
        // An auto-sized group fits its content below the caption band.
        public override Size GetPreferredSize(Size proposedSize)
        {
            var size = base.GetPreferredSize(proposedSize);
            return AutoSize ? new Size(size.Width, size.Height + CaptionHeight) : size;
        }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!showCaption) return;
            var r = new Rectangle(0, 0, ClientSize.Width, CaptionHeight);
            var back = AppearanceCaption.Options.UseBackColor ? AppearanceCaption.BackColor : SystemColors.ControlLight;
            using (var b = new SolidBrush(back)) e.Graphics.FillRectangle(b, r);
            var font = AppearanceCaption.Options.UseFont ? AppearanceCaption.Font : Font;
            var fore = AppearanceCaption.Options.UseForeColor ? AppearanceCaption.ForeColor : ForeColor;
            TextRenderer.DrawText(e.Graphics, Text, font, Rectangle.Inflate(r, -4, 0), fore, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
        }
    }
    public class CaptionImageOptions { public Image Image { get; set; } public GroupElementLocation Location { get; set; } }
    public class CustomButtonEventArgs : EventArgs { public object Button { get; set; } }
    public delegate void CustomButtonEventHandler(object sender, CustomButtonEventArgs e);

    public class XtraPanel : Panel
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
    }
    public class XtraScrollableControl : Panel
    {
        public XtraScrollableControl() { AutoScroll = true; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public bool AlwaysScrollActiveControlIntoView { get; set; } = true;
        public bool FireScrollEventOnMouseWheel { get; set; }
        // Mono's scrolling sets a scroll bar's Maximum, and its Minimum and Value with it, below zero
        // when the panel shrinks under a scroll bar's width (as it does while its handle is made), and
        // its next recalculation then sets the Value 0 out of that range and throws. As DevExpress's
        // scroll bars, they keep to 0..Maximum: the range is mended before a size change and around
        // each layout, where Mono recalculates them.
        void MendScrollRange()
        {
            foreach (var bar in new ScrollProperties[] { HorizontalScroll, VerticalScroll })
            {
                if (bar.Maximum < 0) bar.Maximum = 0;
                if (bar.Minimum < 0) { bar.Value = 0; bar.Minimum = 0; }
            }
        }
        protected override void OnSizeChanged(EventArgs e) { MendScrollRange(); base.OnSizeChanged(e); }
        protected override void OnLayout(LayoutEventArgs e) { MendScrollRange(); base.OnLayout(e); MendScrollRange(); }
    }
    public class XtraUserControl : UserControl
    {
        public XtraUserControl() { BindingRefresh.Follow(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        /// <summary>
        /// Where a field of the control was to be entered while a field outside it kept a value
        /// that failed validation, Mono keeps that outside field as the control's active control;
        /// focus given to the control later goes on to it and throws "Cannot activate invisible or
        /// disabled control". As in .NET, the control keeps no active control outside itself.
        /// </summary>
        protected override void WndProc(ref Message m)
        {
            const int WM_SETFOCUS = 0x7;
            if (m.Msg == WM_SETFOCUS && ActiveControl != null && !Contains(ActiveControl))
                typeof(ContainerControl).GetField("active_control", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)?.SetValue(this, null);
            base.WndProc(ref m);
        }
    }
    public class XtraForm : Form
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public bool AllowFormSkin { get; set; } = true;
        public FormBorderEffect FormBorderEffect { get; set; }
        public bool ShowMdiChildCaptionInParentTitle { get; set; }
        public FormIconOptions IconOptions { get; } = new FormIconOptions();
        public DefaultBoolean AllowMdiBar { get; set; } = DefaultBoolean.Default;
        /// <summary>
        /// The text goes to the title bar as it stands, tags and all, where DevExpress renders
        /// HtmlText's markup in the form's caption.
        /// </summary>
        public string HtmlText { get => Text; set => Text = value; }
        protected override void OnLoad(EventArgs e) { if (IconOptions.Icon != null) Icon = IconOptions.Icon; base.OnLoad(e); }
        /// <summary>
        /// Mono leaves ContainerControl.Validate unimplemented (it reports success). As .NET does,
        /// the control that holds the focus, and its containers, raise Validating; a cancelled
        /// validation fails. Where the focus went to a control that causes no validation (a
        /// dialog's OK), the control left unvalidated is the one validated, kept by Mono in its
        /// pending validation chain.
        /// </summary>
        public new bool Validate()
        {
            var pending = typeof(ContainerControl).GetField("pending_validation_chain", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)?.GetValue(this) as System.Collections.ArrayList;
            Control control = pending != null && pending.Count > 0 ? (Control)pending[0] : this;
            while (control is ContainerControl container && container.ActiveControl != null) control = container.ActiveControl;
            var onValidating = typeof(Control).GetMethod("OnValidating", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
            for (; control != null && control != this; control = control.Parent)
            {
                var e = new CancelEventArgs();
                onValidating.Invoke(control, new object[] { e });
                if (e.Cancel) return false;
            }
            return true;
        }
        // Mono disables a form that was shown before when it shows it again as a dialog; the dialog takes input, as on .NET.
        protected override void OnVisibleChanged(EventArgs e) { if (Visible && Modal && !Enabled) Enabled = true; base.OnVisibleChanged(e); }
    }
    public enum FormBorderEffect { Default, None, Shadow, Glow }
    public class FormIconOptions { public Icon Icon { get; set; } public Image Image { get; set; } public bool ShowIcon { get; set; } = true; }
    public class XtraDialogForm : XtraForm { }

    public static class XtraMessageBox
    {
        public static bool AllowHtmlText { get; set; }
        public static DefaultBoolean SmartTextWrap { get; set; }
        static IWin32Window Owner(object owner) => owner as IWin32Window;
        /// <summary>
        /// Every overload shows the WinForms MessageBox, where DevExpress shows its own skinned
        /// dialog. AllowHtmlText and SmartTextWrap are not read by any overload.
        /// </summary>
        public static DialogResult Show(string text) => MessageBox.Show(text ?? "");
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text ?? "", caption ?? "");
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text ?? "", caption ?? "", buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text ?? "", caption ?? "", buttons, icon);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(text ?? "", caption ?? "", buttons, icon, defaultButton);
        public static DialogResult Show(IWin32Window owner, string text) => MessageBox.Show(owner, text ?? "");
        public static DialogResult Show(IWin32Window owner, string text, string caption) => MessageBox.Show(owner, text ?? "", caption ?? "");
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(owner, text ?? "", caption ?? "", buttons);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text ?? "", caption ?? "", buttons, icon);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(owner, text ?? "", caption ?? "", buttons, icon, defaultButton);
        /// <summary>
        /// The look and feel argument is ignored and the standard WinForms box appears, where
        /// DevExpress paints the message box with the given skin.
        /// </summary>
        public static DialogResult Show(UserLookAndFeel lookAndFeel, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text ?? "", caption ?? "", buttons, icon);
        public static DialogResult Show(UserLookAndFeel lookAndFeel, IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text ?? "", caption ?? "", buttons, icon);
        /// <summary>
        /// Any two or more buttons become Yes and No, and any icon becomes the Information icon,
        /// where DevExpress shows exactly the buttons listed in Buttons and the given icon. For
        /// Buttons { OK, Cancel } this box shows Yes and No and returns Yes or No.
        /// </summary>
        public static DialogResult Show(XtraMessageBoxArgs args) => MessageBox.Show(args.Owner, args.Text ?? "", args.Caption ?? "", args.Buttons.Length > 1 ? MessageBoxButtons.YesNo : MessageBoxButtons.OK, args.Icon == null ? MessageBoxIcon.None : MessageBoxIcon.Information);
    }
    public class XtraMessageBoxArgs
    {
        public IWin32Window Owner { get; set; }
        public string Text { get; set; }
        public string Caption { get; set; }
        public DialogResult[] Buttons { get; set; } = { DialogResult.OK };
        public Icon Icon { get; set; }
    }

    public class SplitContainerControl : SplitContainer
    {
        SplitFixedPanel fixedPanel = SplitFixedPanel.Panel1;
        SplitPanelVisibility panelVisibility;
        SplitCollapsePanel collapsePanel;
        int splitterPosition = -1;
        public SplitContainerControl() { Orientation = Orientation.Vertical; SplitterMoved += (s, e) => { if (splitterPosition >= 0) splitterPosition = fixedPanel == SplitFixedPanel.Panel2 ? Extent - SplitterDistance - SplitterWidth : SplitterDistance; SplitterPositionChanged?.Invoke(this, e); }; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public bool Horizontal { get => Orientation == Orientation.Vertical; set { Orientation = value ? Orientation.Vertical : Orientation.Horizontal; ApplyPosition(); } }
        public new SplitFixedPanel FixedPanel
        {
            get => fixedPanel;
            set { fixedPanel = value; base.FixedPanel = value == SplitFixedPanel.Panel2 ? System.Windows.Forms.FixedPanel.Panel2 : value == SplitFixedPanel.Panel1 ? System.Windows.Forms.FixedPanel.Panel1 : System.Windows.Forms.FixedPanel.None; ApplyPosition(); }
        }
        public int SplitterPosition { get => splitterPosition < 0 ? SplitterDistance : splitterPosition; set { splitterPosition = value; ApplyPosition(); } }
        int Extent => Orientation == Orientation.Vertical ? Width : Height;
        void ApplyPosition()
        {
            if (splitterPosition < 0) return;
            int d = fixedPanel == SplitFixedPanel.Panel2 ? Extent - splitterPosition - SplitterWidth : splitterPosition;
            if (d > Panel1MinSize && d < Extent - Panel2MinSize - SplitterWidth) { try { SplitterDistance = d; } catch (ArgumentException) { } }
        }
        protected override void OnSizeChanged(EventArgs e) { base.OnSizeChanged(e); if (fixedPanel == SplitFixedPanel.Panel2) ApplyPosition(); }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); ApplyPosition(); }
        public SplitPanelVisibility PanelVisibility
        {
            get => panelVisibility;
            set { panelVisibility = value; Panel1Collapsed = value == SplitPanelVisibility.Panel2; Panel2Collapsed = value == SplitPanelVisibility.Panel1; }
        }
        public SplitCollapsePanel CollapsePanel { get => collapsePanel; set => collapsePanel = value; }
        public bool Collapsed
        {
            get => collapsePanel == SplitCollapsePanel.Panel1 ? Panel1Collapsed : collapsePanel == SplitCollapsePanel.Panel2 ? Panel2Collapsed : false;
            set
            {
                if (collapsePanel == SplitCollapsePanel.Panel1) Panel1Collapsed = value;
                else if (collapsePanel == SplitCollapsePanel.Panel2) Panel2Collapsed = value;
                (value ? SplitGroupPanelCollapsed : SplitGroupPanelExpanded)?.Invoke(this, new SplitGroupPanelCollapsedEventArgs(value));
            }
        }
        public bool ShowCaption { get; set; }
        public event SplitGroupPanelCollapsedEventHandler SplitGroupPanelCollapsed;
        public event SplitGroupPanelCollapsedEventHandler SplitGroupPanelExpanded;
        public event EventHandler SplitterPositionChanged;
    }
    public class SplitGroupPanelCollapsedEventArgs : EventArgs { public SplitGroupPanelCollapsedEventArgs(bool collapsed) { Collapsed = collapsed; } public bool Collapsed { get; } }
    public delegate void SplitGroupPanelCollapsedEventHandler(object sender, SplitGroupPanelCollapsedEventArgs e);
}

namespace DevExpress.XtraEditors.ViewInfo
{
    public class BaseControlViewInfo
    {
        public Rectangle Bounds { get; set; }
        public AppearanceObject Appearance { get; set; } = new AppearanceObject();
        public AppearanceObject PaintAppearance { get; set; }
        public virtual void CalcViewInfo(Graphics g) { if (PaintAppearance == null) PaintAppearance = Appearance; }
    }
    public class BaseEditViewInfo : BaseControlViewInfo
    {
        public BaseEditViewInfo(RepositoryItem item) { Item = item; if (item != null) { Appearance = item.Appearance; AppearanceDisabled = item.AppearanceDisabled; } }
        public BaseEditViewInfo(BaseEdit edit) : this(edit.Properties) { Bounds = edit.ClientRectangle; EditValue = edit.EditValue; }
        public RepositoryItem Item { get; }
        public Rectangle ContentRect => Bounds;
        public object EditValue { get; set; }
        public AppearanceObject AppearanceDisabled { get; set; } = new AppearanceObject();
        public Image ErrorIcon { get; set; }
        public string ErrorIconText { get; set; }
        public bool ShowErrorIcon { get; set; }
        public bool FillBackground { get; set; }
        public bool AllowOverridedState { get; set; }
        public Utils.Drawing.ObjectState OverridedState { get; set; }
        public string DisplayText => Item?.GetDisplayText(EditValue) ?? Convert.ToString(EditValue);
    }
    public class CheckEditViewInfo : BaseEditViewInfo { public CheckEditViewInfo(RepositoryItemCheckEdit item) : base(item) { } }
}
namespace DevExpress.XtraEditors.Drawing
{
    public class ControlGraphicsInfoArgs
    {
        public ControlGraphicsInfoArgs(ViewInfo.BaseControlViewInfo viewInfo, Utils.Drawing.GraphicsCache cache, Rectangle bounds) { ViewInfo = viewInfo; Cache = cache; Bounds = bounds; }
        public ViewInfo.BaseControlViewInfo ViewInfo { get; }
        public Utils.Drawing.GraphicsCache Cache { get; }
        public Graphics Graphics => Cache.Graphics;
        public Rectangle Bounds { get; }
    }
    public class BaseEditPainter
    {
        public virtual void Draw(ControlGraphicsInfoArgs info)
        {
            var vi = info.ViewInfo as ViewInfo.BaseEditViewInfo;
            var a = vi?.PaintAppearance ?? vi?.Appearance ?? new AppearanceObject();
            var r = info.Bounds;
            if (vi != null && vi.FillBackground && !a.BackColor.IsEmpty) using (var b = new SolidBrush(a.BackColor)) info.Graphics.FillRectangle(b, r);
            int x = r.X;
            if (vi is ViewInfo.CheckEditViewInfo ce)
            {
                bool on = ce.Item is RepositoryItemCheckEdit rc && RepositoryItemLookUpEditBase.SameValue(rc.ValueChecked, ce.EditValue);
                var disabled = ce.AllowOverridedState && ce.OverridedState == Utils.Drawing.ObjectState.Disabled;
                ControlPaint.DrawCheckBox(info.Graphics, new Rectangle(r.X + 1, r.Y + (r.Height - 13) / 2, 13, 13), (on ? ButtonState.Checked : ButtonState.Normal) | (disabled ? ButtonState.Inactive : 0));
                x += 18;
                TextRenderer.DrawText(info.Graphics, (ce.Item as RepositoryItemCheckEdit)?.Caption ?? "", a.Font, new Rectangle(x, r.Y, Math.Max(0, r.Right - x), r.Height), a.ForeColor.IsEmpty ? (disabled ? SystemColors.GrayText : SystemColors.ControlText) : a.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                return;
            }
            if (vi != null) TextRenderer.DrawText(info.Graphics, vi.DisplayText, a.Font, r, a.ForeColor.IsEmpty ? SystemColors.ControlText : a.ForeColor, TextFormatFlags.VerticalCenter);
            if (vi != null && vi.ShowErrorIcon && vi.ErrorIcon != null) info.Graphics.DrawImage(vi.ErrorIcon, r.Right - vi.ErrorIcon.Width - 2, r.Y + (r.Height - vi.ErrorIcon.Height) / 2);
        }
    }
    public class EditorButtonObjectInfoArgs : Utils.Drawing.ObjectInfoArgs
    {
        public EditorButtonObjectInfoArgs(EditorButton button) { Button = button; }
        public bool DrawFocusRectangle { get; set; } = true;
        public EditorButton Button { get; }
    }
}
namespace DevExpress.XtraEditors.Popup { public class PopupBaseForm : Form { } }
namespace DevExpress.XtraEditors.Filtering { public class FilterControl : Control { } }
namespace DevExpress.XtraEditors.ButtonsPanelControl { public class ButtonsPanel { } }
