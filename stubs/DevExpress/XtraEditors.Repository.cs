// Stand-in for DevExpress WinForms 22.2: DevExpress.XtraEditors.Repository (the editors' settings,
// shared by stand-alone editors and grid columns), DevExpress.XtraEditors.Controls (event arguments,
// buttons, item collections), DevExpress.XtraEditors.Mask and DevExpress.XtraEditors.DXErrorProvider.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default, NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003 }
    public enum ButtonPredefines { Glyph, Close, Right, Left, Up, Down, Ellipsis, Combo, SpinUp, SpinDown, SpinRight, SpinLeft, Plus, Minus, Redo, Undo, Delete, OK, Search, Clear, Separator, DropDown }
    public enum TextEditStyles { Standard, HideTextEditor, DisableTextEditor }
    public enum BestFitMode { None, BestFit, BestFitResizePopup }
    public enum ShowDropDown { SingleClick, DoubleClick, Never }
    public enum CheckStyles { Default = 0, Standard = 0, Radio, Style1, Style2, Style3, Style4, Style5, Style6, Style7, Style8, Style9, Style10, Style11, Style12, Style13, Style14, Style15, Style16, UserDefined }
    public enum StyleIndeterminate { Grayed, Unchecked, Checked, Inactive, InactiveChecked }
    public enum PictureSizeMode { Clip, Stretch, Zoom, StretchHorizontal, StretchVertical, Squeeze }
    public enum ProgressViewStyle { Broken, Solid }
    public enum CameraMenuItemVisibility { Auto, Always, Never }
    public enum PopupCloseMode { Normal, Cancel, Immediate, ButtonClick, CloseUpKey }
    public enum FilterButtonShowMode { Default, Button, SmartTag }
    public enum EditValueChangedFiringMode { Default, Buffered }

    public class EditorButtonImageOptions { public Image Image { get; set; } public ImageLocation Location { get; set; } }
    public class EditorButton
    {
        public EditorButton() { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        /// <summary>
        /// The shortcut, image location, appearance and tool-tip anchor arguments are dropped in
        /// this stub, while DevExpress keeps each of them on the new button.
        /// </summary>
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft, ImageLocation imageLocation, Image image, KeyShortcut shortcut, SerializableAppearanceObject appearance, string toolTip, object tag, SuperToolTip superTip, ToolTipAnchor toolTipAnchor)
        { Kind = kind; Caption = caption; Width = width; Enabled = enabled; Visible = visible; IsLeft = isLeft; ImageOptions.Image = image; ToolTip = toolTip; Tag = tag; SuperTip = superTip; }
        /// <summary>
        /// The shortcut, all four appearances and the tool-tip anchor are ignored here too, unlike
        /// DevExpress, which applies them to the button.
        /// </summary>
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft, EditorButtonImageOptions imageOptions, KeyShortcut shortcut, SerializableAppearanceObject appearance, SerializableAppearanceObject appearanceHovered, SerializableAppearanceObject appearancePressed, SerializableAppearanceObject appearanceDisabled, string toolTip, object tag, SuperToolTip superTip, ToolTipAnchor toolTipAnchor)
        { Kind = kind; Caption = caption; Width = width; Enabled = enabled; Visible = visible; IsLeft = isLeft; if (imageOptions != null) ImageOptions = imageOptions; ToolTip = toolTip; Tag = tag; SuperTip = superTip; }
        public EditorButton(object tag, ButtonPredefines kind) : this(kind) { Tag = tag; }
        public ButtonPredefines Kind { get; set; } = ButtonPredefines.Ellipsis;
        public string Caption { get; set; } = "";
        public int Width { get; set; } = -1;
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool IsLeft { get; set; }
        public bool IsDefaultButton { get; set; }
        public string ToolTip { get; set; }
        public object Tag { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public KeyShortcut Shortcut { get; set; }
        public Image Image { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public EditorButtonImageOptions ImageOptions { get; private set; } = new EditorButtonImageOptions();
        public AppearanceObject Appearance { get; } = new SerializableAppearanceObject();
        public int Index { get; internal set; }
        internal string Glyph => Kind == ButtonPredefines.Combo || Kind == ButtonPredefines.DropDown || Kind == ButtonPredefines.Down ? "▼"
            : Kind == ButtonPredefines.Ellipsis ? "…" : Kind == ButtonPredefines.Delete || Kind == ButtonPredefines.Close || Kind == ButtonPredefines.Clear ? "×"
            : Kind == ButtonPredefines.Plus ? "+" : Kind == ButtonPredefines.Minus ? "-" : Kind == ButtonPredefines.OK ? "✓" : Kind == ButtonPredefines.Search ? "?" : "";
    }
    public class EditorButtonCollection : Collection<EditorButton>
    {
        internal event EventHandler Changed;
        public void AddRange(EditorButton[] buttons) { foreach (var b in buttons) Add(b); }
        protected override void InsertItem(int index, EditorButton item) { base.InsertItem(index, item); Renumber(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Renumber(); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
        void Renumber() { for (int i = 0; i < Count; i++) this[i].Index = i; Changed?.Invoke(this, EventArgs.Empty); }
        public int VisibleCount { get { int n = 0; foreach (var b in this) if (b.Visible) n++; return n; } }
    }

    public class ButtonPressedEventArgs : EventArgs { public ButtonPressedEventArgs(EditorButton button) { Button = button; } public EditorButton Button { get; } }
    public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);
    public class ChangingEventArgs : CancelEventArgs
    {
        public ChangingEventArgs(object oldValue, object newValue) { OldValue = oldValue; NewValue = newValue; }
        public ChangingEventArgs(object oldValue, object newValue, bool cancel) : this(oldValue, newValue) { Cancel = cancel; }
        public object OldValue { get; }
        public object NewValue { get; set; }
    }
    public delegate void ChangingEventHandler(object sender, ChangingEventArgs e);
    public class ConvertEditValueEventArgs : EventArgs
    {
        public ConvertEditValueEventArgs() { }
        public ConvertEditValueEventArgs(object value) { Value = value; }
        public object Value { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void ConvertEditValueEventHandler(object sender, ConvertEditValueEventArgs e);
    public class CustomDisplayTextEventArgs : EventArgs
    {
        public CustomDisplayTextEventArgs(object value, string displayText) { Value = value; DisplayText = displayText; }
        public object Value { get; }
        public string DisplayText { get; set; }
    }
    public delegate void CustomDisplayTextEventHandler(object sender, CustomDisplayTextEventArgs e);
    public class QueryDisplayTextEventArgs : EventArgs
    {
        public QueryDisplayTextEventArgs(object editValue, string displayText) { EditValue = editValue; DisplayText = displayText; }
        public object EditValue { get; }
        public string DisplayText { get; set; }
    }
    public delegate void QueryDisplayTextEventHandler(object sender, QueryDisplayTextEventArgs e);
    public class QueryResultValueEventArgs : EventArgs { public object Value { get; set; } }
    public delegate void QueryResultValueEventHandler(object sender, QueryResultValueEventArgs e);
    public class ClosedEventArgs : EventArgs { public ClosedEventArgs(PopupCloseMode mode) { CloseMode = mode; } public PopupCloseMode CloseMode { get; } }
    public delegate void ClosedEventHandler(object sender, ClosedEventArgs e);
    public class CloseUpEventArgs : EventArgs
    {
        public CloseUpEventArgs(object value, bool accept) { Value = value; AcceptValue = accept; }
        public object Value { get; set; }
        public bool AcceptValue { get; set; }
        public PopupCloseMode CloseMode { get; set; }
    }
    public delegate void CloseUpEventHandler(object sender, CloseUpEventArgs e);
    public class BaseContainerValidateEditorEventArgs : EventArgs
    {
        public BaseContainerValidateEditorEventArgs(object value) { Value = value; }
        public object Value { get; set; }
        public bool Valid { get; set; } = true;
        public string ErrorText { get; set; }
    }
    public delegate void BaseContainerValidateEditorEventHandler(object sender, BaseContainerValidateEditorEventArgs e);
    public class ListChangedItemsEventArgs : EventArgs { }

    public class LookUpColumnInfo
    {
        public LookUpColumnInfo() { }
        public LookUpColumnInfo(string fieldName) { FieldName = fieldName; Caption = fieldName; }
        public LookUpColumnInfo(string fieldName, string caption) { FieldName = fieldName; Caption = caption; }
        public LookUpColumnInfo(string fieldName, int width) : this(fieldName) { Width = width; }
        public LookUpColumnInfo(string fieldName, string caption, int width) : this(fieldName, caption) { Width = width; }
        public LookUpColumnInfo(string fieldName, string caption, int width, FormatType formatType, string formatString, bool visible, HorzAlignment alignment)
            : this(fieldName, caption, width) { FormatType = formatType; FormatString = formatString; Visible = visible; Alignment = alignment; }
        public LookUpColumnInfo(string fieldName, string caption, int width, FormatType formatType, string formatString, bool visible, HorzAlignment alignment, Data.ColumnSortOrder sortOrder)
            : this(fieldName, caption, width, formatType, formatString, visible, alignment) { SortOrder = sortOrder; }
        public LookUpColumnInfo(string fieldName, string caption, int width, FormatType formatType, string formatString, bool visible, HorzAlignment alignment, Data.ColumnSortOrder sortOrder, DefaultBoolean allowSort)
            : this(fieldName, caption, width, formatType, formatString, visible, alignment, sortOrder) { AllowSort = allowSort; }
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public int Width { get; set; } = 20;
        public bool Visible { get; set; } = true;
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; }
        public HorzAlignment Alignment { get; set; }
        public Data.ColumnSortOrder SortOrder { get; set; }
        public DefaultBoolean AllowSort { get; set; }
    }
    public class LookUpColumnInfoCollection : Collection<LookUpColumnInfo>
    {
        public void AddRange(LookUpColumnInfo[] columns) { foreach (var c in columns) Add(c); }
        public LookUpColumnInfo this[string fieldName] { get { foreach (var c in this) if (c.FieldName == fieldName) return c; return null; } }
        public int VisibleCount { get { int n = 0; foreach (var c in this) if (c.Visible) n++; return n; } }
    }

    public class RadioGroupItem
    {
        public RadioGroupItem() { }
        public RadioGroupItem(object value, string description) { Value = value; Description = description; }
        public RadioGroupItem(object value, string description, bool enabled) : this(value, description) { Enabled = enabled; }
        public RadioGroupItem(object value, string description, bool enabled, object tag) : this(value, description, enabled) { Tag = tag; }
        public RadioGroupItem(object value, string description, bool enabled, object tag, string name) : this(value, description, enabled, tag) { Name = name; }
        public string Name { get; set; }
        public object Value { get; set; }
        // A description set in code (a translation) shows on the editor's button, as DevExpress repaints it.
        string description;
        internal RadioGroupItemCollection Owner;
        public string Description { get => description; set { description = value; Owner?.Refresh(); } }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public object Tag { get; set; }
        public override string ToString() => Description;
    }

    public class NotifyingCollection<T> : Collection<T>
    {
        int lockCount;
        internal event EventHandler Changed;
        public void BeginUpdate() => lockCount++;
        public void EndUpdate() { if (--lockCount <= 0) { lockCount = 0; OnChanged(); } }
        public void CancelUpdate() => lockCount = Math.Max(0, lockCount - 1);
        protected void OnChanged() { if (lockCount == 0) Changed?.Invoke(this, EventArgs.Empty); }
        public void AddRange(T[] items) { BeginUpdate(); foreach (var i in items) Add(i); EndUpdate(); }
        public void AddRange(IEnumerable items) { BeginUpdate(); foreach (T i in items) Add(i); EndUpdate(); }
        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); OnChanged(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); OnChanged(); }
        protected override void SetItem(int index, T item) { base.SetItem(index, item); OnChanged(); }
        protected override void ClearItems() { base.ClearItems(); OnChanged(); }
    }
    public class RadioGroupItemCollection : NotifyingCollection<RadioGroupItem>
    {
        protected override void InsertItem(int index, RadioGroupItem item) { item.Owner = this; base.InsertItem(index, item); }
        internal void Refresh() => OnChanged();
        public int GetItemIndexByValue(object value)
        {
            for (int i = 0; i < Count; i++) if (Equals(this[i].Value, value) || (this[i].Value != null && value != null && this[i].Value.ToString() == value.ToString() && this[i].Value.GetType() == value.GetType())) return i;
            return -1;
        }
        public RadioGroupItem GetItemByValue(object value) { int i = GetItemIndexByValue(value); return i < 0 ? null : this[i]; }
    }
    public class ComboBoxItemCollection : NotifyingCollection<object>
    {
        public ComboBoxItemCollection() { }
        /// <summary>
        /// The owner argument is ignored in this stub, whereas DevExpress ties the collection to
        /// that owner so that item changes reach its properties.
        /// </summary>
        public ComboBoxItemCollection(object owner) { }
        public new int Add(object item) { base.Add(item); return Count - 1; }
    }
    public class ComboBoxItem
    {
        public ComboBoxItem() { }
        public ComboBoxItem(object value) { Value = value; }
        public object Value { get; set; }
        public override string ToString() => Value?.ToString() ?? "";
    }
    public class CheckedListBoxItem
    {
        public CheckedListBoxItem() { }
        public CheckedListBoxItem(object value) { Value = value; }
        public CheckedListBoxItem(object value, bool isChecked) : this(value) { CheckState = isChecked ? CheckState.Checked : CheckState.Unchecked; }
        public CheckedListBoxItem(object value, string description) : this(value) { Description = description; }
        public CheckedListBoxItem(object value, string description, CheckState state) : this(value, description) { CheckState = state; }
        public object Value { get; set; }
        public string Description { get; set; }
        public CheckState CheckState { get; set; }
        public bool Enabled { get; set; } = true;
        public object Tag { get; set; }
        public override string ToString() => Description ?? Value?.ToString() ?? "";
    }
    public class CheckedListBoxItemCollection : NotifyingCollection<CheckedListBoxItem>
    {
        public CheckedListBoxItem Add(object value) { var i = value as CheckedListBoxItem ?? new CheckedListBoxItem(value); base.Add(i); return i; }
        public CheckedListBoxItem Add(object value, bool isChecked) { var i = new CheckedListBoxItem(value, isChecked); base.Add(i); return i; }
        public CheckedListBoxItem Add(object value, string description) { var i = new CheckedListBoxItem(value, description); base.Add(i); return i; }
    }
    public class ImageComboBoxItem
    {
        public ImageComboBoxItem() { }
        public ImageComboBoxItem(string description, object value, int imageIndex) { Description = description; Value = value; ImageIndex = imageIndex; }
        public ImageComboBoxItem(string description, object value) : this(description, value, -1) { }
        public string Description { get; set; }
        public object Value { get; set; }
        public int ImageIndex { get; set; }
        public override string ToString() => Description;
    }
}

namespace DevExpress.XtraEditors.Mask
{
    public enum MaskType { None, DateTime, DateTimeAdvancingCaret, Numeric, RegEx, Regular, Simple, Custom, DateOnly, TimeOnly, TimeSpan }
    public enum AutoCompleteType { Default, None, Strong, Optimistic }
    public class MaskProperties
    {
        public MaskType MaskType { get; set; }
        public string EditMask { get; set; } = "";
        public bool UseMaskAsDisplayFormat { get; set; }
        public bool BeepOnError { get; set; }
        public char PlaceHolder { get; set; } = '_';
        public bool ShowPlaceHolders { get; set; } = true;
        public bool SaveLiteral { get; set; } = true;
        public bool IgnoreMaskBlank { get; set; } = true;
        public AutoCompleteType AutoComplete { get; set; }
        public System.Globalization.CultureInfo Culture { get; set; }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public enum ExportMode { Default, Value, DisplayText }

    public class RepositoryItem : Component, ISupportInitialize
    {
        internal BaseEdit OwnerEditInternal;
        public RepositoryItem() { }
        public BaseEdit OwnerEdit => OwnerEditInternal;
        public string Name { get; set; }
        public object Tag { get; set; }
        public virtual string EditorTypeName => GetType().Name.Replace("RepositoryItem", "");
        public bool AutoHeight { get; set; } = true;
        public bool ReadOnly { get => readOnly; set { readOnly = value; OnPropertiesChanged(); } }
        bool readOnly;
        public bool Enabled { get; set; } = true;
        public bool AllowFocused { get; set; } = true;
        public bool AllowMouseWheel { get; set; } = true;
        public DefaultBoolean AllowHtmlDraw { get; set; } = DefaultBoolean.Default;
        public BorderStyles BorderStyle { get; set; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public AppearanceObject AppearanceFocused { get; } = new AppearanceObject();
        public AppearanceObject AppearanceReadOnly { get; } = new AppearanceObject();
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();
        public string NullText { get; set; } = "";
        public ExportMode ExportMode { get; set; }
        public EditValueChangedFiringMode EditValueChangedFiringMode { get; set; }
        public int EditValueChangedDelay { get; set; }
        public Padding Padding { get; set; }
        public event EventHandler EditValueChanged;
        public event ChangingEventHandler EditValueChanging;
        public event ConvertEditValueEventHandler ParseEditValue;
        public event ConvertEditValueEventHandler FormatEditValue;
        public event CustomDisplayTextEventHandler CustomDisplayText;
        public event EventHandler PropertiesChanged;
        public event KeyEventHandler KeyDown;
        public event KeyPressEventHandler KeyPress;
        public event EventHandler Click;
        public event CancelEventHandler Validating;
        /// <summary>
        /// BeginUpdate does nothing in this stub, so a ReadOnly change made before EndUpdate still
        /// raises PropertiesChanged at once, where DevExpress holds such notices back until the
        /// matching EndUpdate; EndUpdate here always raises one more.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() => OnPropertiesChanged();
        public void BeginInit() { IsLoading = true; }
        public void EndInit() { IsLoading = false; OnPropertiesChanged(); }
        /// <summary>Between BeginInit and EndInit: the editor takes values without raising its events.</summary>
        public bool IsLoading { get; private set; }
        protected internal virtual void OnPropertiesChanged() { PropertiesChanged?.Invoke(this, EventArgs.Empty); OwnerEditInternal?.OnPropertiesChanged(); }
        internal void RaiseEditValueChanged(object sender, EventArgs e) => EditValueChanged?.Invoke(sender, e);
        internal void RaiseEditValueChanging(object sender, ChangingEventArgs e) => EditValueChanging?.Invoke(sender, e);
        internal void RaiseParseEditValue(object sender, ConvertEditValueEventArgs e) => ParseEditValue?.Invoke(sender, e);
        internal void RaiseFormatEditValue(object sender, ConvertEditValueEventArgs e) => FormatEditValue?.Invoke(sender, e);
        internal void RaiseCustomDisplayText(object sender, CustomDisplayTextEventArgs e) => CustomDisplayText?.Invoke(sender, e);
        internal void RaiseKeyDown(object sender, KeyEventArgs e) => KeyDown?.Invoke(sender, e);
        internal void RaiseKeyPress(object sender, KeyPressEventArgs e) => KeyPress?.Invoke(sender, e);
        internal void RaiseClick(object sender, EventArgs e) => Click?.Invoke(sender, e);
        internal void RaiseValidating(object sender, CancelEventArgs e) => Validating?.Invoke(sender, e);
        public virtual string GetDisplayText(object editValue) => GetDisplayText(DisplayFormat, editValue);
        public virtual string GetDisplayText(FormatInfo format, object editValue)
        {
            var fe = new ConvertEditValueEventArgs(editValue);
            RaiseFormatEditValue(OwnerEditInternal ?? (object)this, fe);
            if (fe.Handled) editValue = fe.Value;
            string text = (editValue == null || editValue == DBNull.Value) ? NullText ?? "" : (format ?? DisplayFormat).GetDisplayText(editValue);
            var e = new CustomDisplayTextEventArgs(editValue, text);
            RaiseCustomDisplayText(OwnerEditInternal ?? (object)this, e);
            return e.DisplayText;
        }
        /// <summary>
        /// Only these settings are copied in this stub: read-only, auto height, null text, both
        /// formats and the main appearance. DevExpress's Assign copies the item's other settings as
        /// well.
        /// </summary>
        public virtual void Assign(RepositoryItem item)
        {
            ReadOnly = item.ReadOnly; AutoHeight = item.AutoHeight; NullText = item.NullText;
            DisplayFormat.Assign(item.DisplayFormat); EditFormat.Assign(item.EditFormat); Appearance.Assign(item.Appearance);
        }
        public virtual BaseEdit CreateEditor() => new TextEdit();
        public virtual Drawing.BaseEditPainter CreatePainter() => new Drawing.BaseEditPainter();
        public virtual ViewInfo.BaseEditViewInfo CreateViewInfo() => new ViewInfo.BaseEditViewInfo(this);
        public bool IsDesignMode => DesignMode;
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        public MaskProperties Mask { get; } = new MaskProperties();
        /// <summary>
        /// MaskSettings returns the very MaskProperties object that Mask returns in this stub; in
        /// DevExpress it is a separate settings object of another type.
        /// </summary>
        public MaskProperties MaskSettings => Mask;
        public int MaxLength { get; set; }
        public CharacterCasing CharacterCasing { get; set; }
        public bool UseSystemPasswordChar { get; set; }
        public char PasswordChar { get; set; }
        public bool ValidateOnEnterKey { get; set; }
        public bool ShowNullValuePromptWhenFocused { get; set; }
        public string NullValuePrompt { get; set; }
        public bool HideSelection { get; set; } = true;
        public DefaultBoolean AllowNullInput { get; set; } = DefaultBoolean.Default;
        public HorzAlignment TextAlignment { get => Appearance.TextOptions.HAlignment; set => Appearance.TextOptions.HAlignment = value; }
        public override BaseEdit CreateEditor() => new TextEdit();
        // A numeric mask marked as display format formats the value shown outside editing.
        public override string GetDisplayText(object editValue) => Mask.UseMaskAsDisplayFormat && Mask.MaskType == MaskType.Numeric && Mask.EditMask != ""
            ? GetDisplayText(new FormatInfo { FormatType = FormatType.Numeric, FormatString = Mask.EditMask, Format = Mask.Culture }, editValue) : base.GetDisplayText(editValue);
    }
    public class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public bool WordWrap { get; set; } = true;
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool AcceptsTab { get; set; }
        public bool AcceptsReturn { get; set; } = true;
        public int LinesCount { get; set; }
        public override BaseEdit CreateEditor() => new MemoEdit();
    }
    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        public RepositoryItemButtonEdit() { Buttons.Changed += (s, e) => OnPropertiesChanged(); }
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public TextEditStyles TextEditStyle { get; set; }
        public BorderStyles ButtonsStyle { get; set; }
        public event ButtonPressedEventHandler ButtonClick;
        public event ButtonPressedEventHandler ButtonPressed;
        internal void RaiseButtonClick(object sender, ButtonPressedEventArgs e) { ButtonPressed?.Invoke(sender, e); ButtonClick?.Invoke(sender, e); }
        public override BaseEdit CreateEditor() => new ButtonEdit();
    }
    public class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        public DefaultBoolean AllowDropDownWhenReadOnly { get; set; }
        public ShowDropDown ShowDropDown { get; set; }
        public bool PopupSizeable { get; set; } = true;
        public Size PopupFormSize { get; set; }
        public Size PopupFormMinSize { get; set; }
        public PopupWidthMode PopupWidthMode { get; set; }
        public bool ShowPopupShadow { get; set; } = true;
        public bool CloseOnLostFocus { get; set; } = true;
        public bool CloseOnOuterMouseClick { get; set; } = true;
        public bool ImmediatePopup { get; set; }
        public event CancelEventHandler QueryPopUp;
        public event EventHandler Popup;
        public event CloseUpEventHandler CloseUp;
        public event ClosedEventHandler Closed;
        public event CancelEventHandler QueryCloseUp;
        internal void RaiseQueryPopUp(object s, CancelEventArgs e) => QueryPopUp?.Invoke(s, e);
        internal void RaisePopup(object s, EventArgs e) => Popup?.Invoke(s, e);
        internal void RaiseCloseUp(object s, CloseUpEventArgs e) => CloseUp?.Invoke(s, e);
        internal void RaiseClosed(object s, ClosedEventArgs e) => Closed?.Invoke(s, e);
        internal void RaiseQueryCloseUp(object s, CancelEventArgs e) => QueryCloseUp?.Invoke(s, e);
    }
    public class RepositoryItemPopupBaseAutoSearchEdit : RepositoryItemPopupBase { }
    public class RepositoryItemComboBox : RepositoryItemPopupBaseAutoSearchEdit
    {
        public RepositoryItemComboBox() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public ComboBoxItemCollection Items { get; } = new ComboBoxItemCollection();
        public int DropDownRows { get; set; } = 7;
        public int DropDownItemHeight { get; set; }
        public bool Sorted { get; set; }
        public bool CycleOnDblClick { get; set; } = true;
        public bool AutoComplete { get; set; } = true;
        public bool UseCtrlScroll { get; set; }
        public HighlightStyle HighlightedItemStyle { get; set; }
        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;
        internal void RaiseSelectedIndexChanged(object s, EventArgs e) { SelectedIndexChanged?.Invoke(s, e); SelectedValueChanged?.Invoke(s, e); }
        public override BaseEdit CreateEditor() => new ComboBoxEdit();
    }
    public enum HighlightStyle { Default, Standard, Skinned }
    public class RepositoryItemImageComboBox : RepositoryItemComboBox
    {
        /// <summary>
        /// This Items hides the base one and is a plain Collection, so adding or removing an image
        /// item raises no PropertiesChanged here, unlike the base Items and DevExpress's image item
        /// collection.
        /// </summary>
        public new Collection<ImageComboBoxItem> Items { get; } = new Collection<ImageComboBoxItem>();
        public object SmallImages { get; set; }
        public object LargeImages { get; set; }
        public override string GetDisplayText(object editValue)
        {
            foreach (var i in Items) if (Equals(i.Value, editValue)) return i.Description;
            return base.GetDisplayText(editValue);
        }
    }

    public class RepositoryItemLookUpEditBase : RepositoryItemPopupBaseAutoSearchEdit
    {
        object dataSource;
        string displayMember = "", valueMember = "";
        public object DataSource { get => dataSource; set { dataSource = value; OnPropertiesChanged(); } }
        public string DisplayMember { get => displayMember; set { displayMember = value ?? ""; OnPropertiesChanged(); } }
        public string ValueMember { get => valueMember; set { valueMember = value ?? ""; OnPropertiesChanged(); } }
        public int DropDownRows { get; set; } = 7;
        public int PopupWidth { get; set; }
        public BestFitMode BestFitMode { get; set; }
        public TextEditStyles TextEditStyleLookUp { get; set; }
        public SearchMode SearchMode { get; set; }
        public bool ThrowExceptionOnInvalidLookUpEditValueType { get; set; }
        public event EventHandler ListChanged;
        public event ProcessNewValueEventHandler ProcessNewValue;

        public IList GetList()
        {
            if (dataSource == null) return new object[0];
            var l = ListBindingHelper.GetList(dataSource) as IList;
            if (l != null) return l;
            if (dataSource is IEnumerable en) { var a = new ArrayList(); foreach (var o in en) a.Add(o); return a; }
            return new object[0];
        }
        public PropertyDescriptorCollection GetItemProperties() => dataSource == null ? PropertyDescriptorCollection.Empty : DevExpress.Data.ListHelper.ItemProperties(dataSource, "");
        internal object GetRowValue(object row, string member)
        {
            if (row == null) return null;
            if (string.IsNullOrEmpty(member)) return row;
            var p = TypeDescriptor.GetProperties(row).Find(member, true);
            return p == null ? null : p.GetValue(row);
        }
        public object GetDataSourceValue(string fieldName, int rowIndex)
        {
            var l = GetList();
            return rowIndex < 0 || rowIndex >= l.Count ? null : GetRowValue(l[rowIndex], fieldName);
        }
        public object GetDataSourceValue(LookUpColumnInfo column, int rowIndex) => GetDataSourceValue(column.FieldName, rowIndex);
        public int GetDataSourceRowIndex(string fieldName, object value)
        {
            var l = GetList();
            for (int i = 0; i < l.Count; i++) if (SameValue(GetRowValue(l[i], fieldName), value)) return i;
            return -1;
        }
        internal static bool SameValue(object a, object b)
        {
            if (Equals(a, b)) return true;
            if (a == null || b == null || a is DBNull || b is DBNull) return false;
            try { return a is IConvertible && b is IConvertible && Equals(a, Convert.ChangeType(b, a.GetType())); } catch { return false; }
        }
        public int GetIndexByKeyValue(object keyValue) => GetDataSourceRowIndex(ValueMember, keyValue);
        public object GetDataSourceRowByKeyValue(object keyValue) { int i = GetIndexByKeyValue(keyValue); return i < 0 ? null : GetList()[i]; }
        public object GetDisplayValueByKeyValue(object keyValue) { int i = GetIndexByKeyValue(keyValue); return i < 0 ? null : GetRowValue(GetList()[i], DisplayMember); }
        public object GetKeyValueByDisplayValue(object displayValue) { int i = GetDataSourceRowIndex(DisplayMember, displayValue); return i < 0 ? null : GetRowValue(GetList()[i], ValueMember); }
        public object GetKeyValueByDisplayText(string displayText) => GetKeyValueByDisplayValue(displayText);
        public string GetDisplayTextByKeyValue(object keyValue) => GetDisplayText(keyValue);
        public override string GetDisplayText(object editValue)
        {
            int i = GetIndexByKeyValue(editValue);
            string text = i < 0 ? (editValue == null || editValue is DBNull ? NullText : "") : DisplayFormat.GetDisplayText(GetRowValue(GetList()[i], DisplayMember));
            var e = new CustomDisplayTextEventArgs(editValue, text);
            RaiseCustomDisplayText(OwnerEditInternal ?? (object)this, e);
            return e.DisplayText;
        }
        internal void RaiseListChanged() => ListChanged?.Invoke(this, EventArgs.Empty);
        internal void RaiseProcessNewValue(object s, ProcessNewValueEventArgs e) => ProcessNewValue?.Invoke(s, e);
    }
    public enum SearchMode { AutoComplete, AutoFilter, OnlyInPopup, AutoSearch }
    public class ProcessNewValueEventArgs : EventArgs { public ProcessNewValueEventArgs(object v) { DisplayValue = v; } public object DisplayValue { get; set; } public bool Handled { get; set; } }
    public delegate void ProcessNewValueEventHandler(object sender, ProcessNewValueEventArgs e);

    public class RepositoryItemLookUpEdit : RepositoryItemLookUpEditBase
    {
        public LookUpColumnInfoCollection Columns { get; } = new LookUpColumnInfoCollection();
        public bool ShowHeader { get; set; } = true;
        public bool ShowFooter { get; set; } = true;
        public bool ShowLines { get; set; } = true;
        public bool AutoSearchColumnIndex { get; set; }
        public AppearanceObject AppearanceDropDownHeader { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDropDown { get; } = new AppearanceObject();
        public bool HotTrackItems { get; set; } = true;
        public int BestFitRowCount { get; set; }
        public void PopulateColumns()
        {
            Columns.Clear();
            foreach (PropertyDescriptor p in GetItemProperties()) Columns.Add(new LookUpColumnInfo(p.Name, p.DisplayName));
        }
        /// <summary>
        /// ForceInitialize does nothing in this stub; the stub reads the data source again on every
        /// lookup, while DevExpress uses this call to finish the item's data initialization ahead
        /// of time.
        /// </summary>
        public void ForceInitialize() { }
        public override BaseEdit CreateEditor() => new LookUpEdit();
    }
    public class RepositoryItemGridLookUpEdit : RepositoryItemLookUpEditBase
    {
        XtraGrid.Views.Grid.GridView view;
        // As in DevExpress, the popup view lives in a grid control of its own.
        public XtraGrid.Views.Grid.GridView View { get => view ?? (View = new XtraGrid.Views.Grid.GridView()); set { view = value; if (value != null && value.GridControl == null) new XtraGrid.GridControl { MainView = value }; } }
        public XtraGrid.Views.Grid.GridView PopupView { get => View; set => View = value; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public bool ShowClearButton { get; set; } = true;
        public bool ShowFooter { get; set; } = true;
        public bool AutoComplete { get; set; }
        public override BaseEdit CreateEditor() => new GridLookUpEdit();
    }
    /// <summary>
    /// The search look-up adds nothing to the grid look-up in this stub and its CreateEditor gives
    /// a GridLookUpEdit, where DevExpress gives a SearchLookUpEdit with its own search settings.
    /// </summary>
    public class RepositoryItemSearchLookUpEdit : RepositoryItemGridLookUpEdit { }

    public class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        public decimal MinValue { get; set; }
        public decimal MaxValue { get; set; }
        public decimal Increment { get; set; } = 1;
        public bool IsFloatValue { get; set; } = true;
        public SpinStyles SpinStyle { get; set; }
        public override BaseEdit CreateEditor() => new SpinEdit();
    }
    public enum SpinStyles { Vertical, Horizontal }
    /// <summary>
    /// With no CreateEditor override, this item's CreateEditor gives the ButtonEdit of its base,
    /// where DevExpress gives a DateEdit; MinValue and MaxValue are only stored here.
    /// </summary>
    public class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public DateTime MinValue { get; set; } = DateTime.MinValue;
        public DateTime MaxValue { get; set; } = DateTime.MaxValue;
        public DefaultBoolean VistaDisplayMode { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean VistaEditTime { get; set; } = DefaultBoolean.Default;
        public RepositoryItemTimeEdit CalendarTimeProperties { get; } = new RepositoryItemTimeEdit();
    }
    /// <summary>
    /// CreateEditor gives a ButtonEdit from the base class in this stub, not the TimeEdit that
    /// DevExpress creates.
    /// </summary>
    public class RepositoryItemTimeEdit : RepositoryItemButtonEdit { }
    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "Check";
        public string Caption { get => caption; set { caption = value; OnPropertiesChanged(); } }
        public CheckStyles CheckStyle { get; set; }
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        public object ValueGrayed { get; set; }
        public bool AllowGrayed { get; set; }
        public StyleIndeterminate NullStyle { get; set; }
        public HorzAlignment GlyphAlignment { get; set; }
        public int RadioGroupIndex { get; set; } = -1;
        public bool AutoWidth { get; set; }
        public bool FullFocusRect { get; set; }
        public event EventHandler CheckedChanged;
        public event EventHandler CheckStateChanged;
        public event QueryCheckStateByValueEventHandler QueryCheckStateByValue;
        internal void RaiseCheckedChanged(object s, EventArgs e) { CheckedChanged?.Invoke(s, e); CheckStateChanged?.Invoke(s, e); }
        /// <summary>
        /// Any value other than ValueChecked, a grayed value and null included, shows as the fixed
        /// word "Unchecked" here; AllowGrayed and ValueGrayed leave the text alone, while
        /// DevExpress gives an indeterminate state its own text.
        /// </summary>
        public override string GetDisplayText(object editValue) => Equals(editValue, ValueChecked) ? "Checked" : "Unchecked";
        public override BaseEdit CreateEditor() => new CheckEdit();
        public override ViewInfo.BaseEditViewInfo CreateViewInfo() => new ViewInfo.CheckEditViewInfo(this);
    }
    public class QueryCheckStateByValueEventArgs : EventArgs { public object Value { get; set; } public object CheckState { get; set; } public bool Handled { get; set; } }
    public delegate void QueryCheckStateByValueEventHandler(object sender, QueryCheckStateByValueEventArgs e);
    public class RepositoryItemRadioGroup : RepositoryItem
    {
        public RepositoryItemRadioGroup() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public RadioGroupItemCollection Items { get; } = new RadioGroupItemCollection();
        public int Columns { get; set; }
        public HorzAlignment GlyphAlignment { get; set; }
        public HorzAlignment ItemHorzAlignment { get; set; }
        public RadioGroupItemsLayout ItemsLayout { get; set; }
        public bool EnableFocusRect { get; set; }
        public event EventHandler SelectedIndexChanged;
        internal void RaiseSelectedIndexChanged(object s, EventArgs e) => SelectedIndexChanged?.Invoke(s, e);
        public override string GetDisplayText(object editValue) { var i = Items.GetItemByValue(editValue); return i?.Description ?? ""; }
        public override BaseEdit CreateEditor() => new RadioGroup();
    }
    public enum RadioGroupItemsLayout { Default, Column, Flow }
    public class RepositoryItemPictureEdit : RepositoryItem
    {
        public PictureSizeMode SizeMode { get; set; }
        public ContentAlignment PictureAlignment { get; set; } = ContentAlignment.MiddleCenter;
        public bool ShowMenu { get; set; } = true;
        public CameraMenuItemVisibility ShowCameraMenuItem { get; set; }
        public System.Drawing.Drawing2D.InterpolationMode PictureInterpolationMode { get; set; }
        public int CustomHeight { get; set; }
        public Image NullImage { get; set; }
        public override BaseEdit CreateEditor() => new PictureEdit();
    }
    /// <summary>
    /// The image editor adds nothing to the picture editor in this stub and creates a PictureEdit,
    /// where DevExpress creates its ImageEdit popup editor.
    /// </summary>
    public class RepositoryItemImageEdit : RepositoryItemPictureEdit { }
    public class RepositoryItemProgressBar : RepositoryItem
    {
        public int Minimum { get; set; }
        public int Maximum { get; set; } = 100;
        public int Step { get; set; } = 10;
        public bool ShowTitle { get; set; }
        public bool PercentView { get; set; } = true;
        public ProgressViewStyle ProgressViewStyle { get; set; }
        public Color StartColor { get; set; }
        public Color EndColor { get; set; }
        public ProgressKind ProgressKind { get; set; }
        public override BaseEdit CreateEditor() => new ProgressBarControl();
    }
    public enum ProgressKind { Horizontal, Vertical }
    public class RepositoryItemMarqueeProgressBar : RepositoryItemProgressBar
    {
        public int MarqueeAnimationSpeed { get; set; } = 100;
        public bool Stopped { get; set; }
        public override BaseEdit CreateEditor() => new MarqueeProgressBarControl();
    }
    public class RepositoryItemPopupContainerEdit : RepositoryItemPopupBase
    {
        public PopupContainerControl PopupControl { get; set; }
        public bool ShowPopupCloseButton { get; set; } = true;
        public bool UsePopupControlMinSize { get; set; }
        public bool UseReadOnlyAppearance { get; set; } = true;
        public event QueryResultValueEventHandler QueryResultValue;
        public event QueryDisplayTextEventHandler QueryDisplayText;
        internal void RaiseQueryResultValue(object s, QueryResultValueEventArgs e) => QueryResultValue?.Invoke(s, e);
        internal void RaiseQueryDisplayText(object s, QueryDisplayTextEventArgs e) => QueryDisplayText?.Invoke(s, e);
        public override string GetDisplayText(object editValue)
        {
            var e = new QueryDisplayTextEventArgs(editValue, base.GetDisplayText(editValue));
            RaiseQueryDisplayText(OwnerEditInternal ?? (object)this, e);
            return e.DisplayText;
        }
        public override BaseEdit CreateEditor() => new PopupContainerEdit();
    }
    /// <summary>
    /// With no CreateEditor override, this item's CreateEditor gives the base TextEdit in this
    /// stub, where DevExpress gives a RichTextEdit.
    /// </summary>
    public class RepositoryItemRichTextEdit : RepositoryItem
    {
        public int VerticalIndent { get; set; }
        public int HorizontalIndent { get; set; }
        public XtraRichEdit.DocumentFormat DocumentFormat { get; set; }
        public override string GetDisplayText(object editValue)
        {
            var s = editValue as string ?? "";
            if (!s.TrimStart().StartsWith("{\\rtf")) return s;
            using (var r = new RichTextBox()) { try { r.Rtf = s; return r.Text; } catch (ArgumentException) { return s; } }
        }
    }
    /// <summary>
    /// CreateEditor gives a ButtonEdit in this stub rather than DevExpress's HyperLinkEdit, and
    /// Caption is only stored.
    /// </summary>
    public class RepositoryItemHyperLinkEdit : RepositoryItemButtonEdit { public string Caption { get; set; } }
    public class RepositoryItemCollection : Collection<RepositoryItem>
    {
        public void AddRange(RepositoryItem[] items) { foreach (var i in items) Add(i); }
    }
    public class PersistentRepository : Component
    {
        public PersistentRepository() { }
        public PersistentRepository(IContainer container) { container?.Add(this); }
        public RepositoryItemCollection Items { get; } = new RepositoryItemCollection();
    }
}

namespace DevExpress.XtraEditors.DXErrorProvider
{
    public enum ErrorType { None, Default, Information, Warning, Critical, User1, User2, User3, User4, User5, User6, User7, User8, User9 }
    public enum ConditionOperator { None, Equals, NotEquals, Between, NotBetween, Less, Greater, GreaterOrEqual, LessOrEqual, BeginsWith, EndsWith, Contains, NotContains, Like, NotLike, IsBlank, IsNotBlank, AnyOf, NotAnyOf }
    public enum ValidationMode { Default, Auto, Manual }
    public class ErrorInfo
    {
        public ErrorInfo() { }
        public ErrorInfo(string errorText, ErrorType errorType) { ErrorText = errorText; ErrorType = errorType; }
        public string ErrorText { get; set; } = "";
        public ErrorType ErrorType { get; set; }
    }
    public interface IDXDataErrorInfo
    {
        void GetPropertyError(string propertyName, ErrorInfo info);
        void GetError(ErrorInfo info);
    }
    public class DXErrorProvider : Component, ISupportInitialize
    {
        /// <summary>
        /// BeginInit and EndInit do nothing in this stub.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
        readonly ErrorProvider provider = new ErrorProvider { BlinkStyle = ErrorBlinkStyle.NeverBlink };
        readonly Dictionary<Control, ErrorInfo> errors = new Dictionary<Control, ErrorInfo>();
        public DXErrorProvider() { }
        public DXErrorProvider(IContainer container) { container?.Add(this); }
        public DXErrorProvider(ContainerControl parentControl) { ContainerControl = parentControl; }
        object dataSource;
        INotifyPropertyChanged followed;
        public ContainerControl ContainerControl { get => provider.ContainerControl; set { provider.ContainerControl = value; UpdateErrors(); } }
        /// <summary>
        /// The source whose object, where it is an IDXDataErrorInfo, gives the errors of the
        /// controls bound to it; they are read again whenever the object reports a change.
        /// </summary>
        public object DataSource
        {
            get => dataSource;
            set
            {
                if (followed != null) followed.PropertyChanged -= OnSourceChanged;
                dataSource = value;
                followed = (value is BindingSource source ? source.DataSource : value) as INotifyPropertyChanged;
                if (followed != null) followed.PropertyChanged += OnSourceChanged;
                UpdateErrors();
            }
        }
        /// <summary>
        /// DataMember is stored but never read in this stub: UpdateErrors matches bindings by
        /// DataSource alone, whereas DevExpress uses this member to pick the list within the
        /// source.
        /// </summary>
        public string DataMember { get; set; }
        void OnSourceChanged(object sender, PropertyChangedEventArgs e)
        {
            var container = ContainerControl;
            if (container != null && container.InvokeRequired) container.BeginInvoke((Action)UpdateErrors); else UpdateErrors();
        }
        void UpdateErrors()
        {
            var container = ContainerControl;
            var item = (dataSource is BindingSource source ? source.DataSource : dataSource) as IDXDataErrorInfo;
            if (container == null || item == null || container.IsDisposed) return;
            foreach (var control in BoundControls(container))
                foreach (Binding binding in control.DataBindings)
                    if (binding.DataSource == dataSource)
                    {
                        var info = new ErrorInfo();
                        item.GetPropertyError(binding.BindingMemberInfo.BindingField, info);
                        SetError(control, info.ErrorText, info.ErrorType);
                    }
        }
        static IEnumerable<Control> BoundControls(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                yield return child;
                foreach (var grandChild in BoundControls(child)) yield return grandChild;
            }
        }
        public bool HasErrors { get { foreach (var e in errors.Values) if (!string.IsNullOrEmpty(e.ErrorText)) return true; return false; } }
        public void SetError(Control control, string errorText) => SetError(control, errorText, ErrorType.Default);
        public void SetError(Control control, string errorText, ErrorType errorType)
        {
            if (control == null) return;
            bool shown = !string.IsNullOrEmpty(errorText), moved = shown != !string.IsNullOrEmpty(GetError(control));
            errors[control] = new ErrorInfo(errorText ?? "", errorType);
            // The icon stands inside the editor's right edge, as DevExpress draws it, so that an
            // editor in a panel of its own size still shows it; Mono's icon window is a control
            // beside the control it marks, brought in front of it. An editor marks its inner box,
            // so that the icon joins the editor and not the editor's parent, where a table layout
            // would take it for a cell of its own and push the editor's neighbours out of theirs.
            // An inner text box gives up the icon's width at its right end, where the icon stands,
            // so that its text stays readable beside it, as DevExpress narrows an editor's text; an
            // inner combo box, whose drop-down button a narrow field leaves little room beside, keeps
            // its text's width, and the icon stands over its button while the error shows. Mono's
            // text box keeps its scrolled position when it is widened or its text shortened: when
            // the icon comes or goes, it is scrolled back to its start, and on to its caret where
            // that lies beyond its end.
            var marked = IconHost(control);
            bool overButton = marked is ComboBox;
            if (marked != control && !overButton) MakeRoom(control, marked, shown);
            provider.SetIconPadding(marked, overButton ? -SystemInformation.SmallIconSize.Width - 1 : 1);
            provider.SetError(marked, errorText ?? "");
            if (marked.Parent != null)
                foreach (Control icon in new ArrayList(marked.Parent.Controls)) if (icon.GetType().Name == "ErrorWindow") icon.BringToFront();
            if (!moved) return;
            if (marked is TextBoxBase box) { int start = box.SelectionStart, length = box.SelectionLength; box.Select(0, 0); box.Select(start, length); }
            else if (marked is ComboBox list) { int start = list.SelectionStart, length = list.SelectionLength; list.Select(0, 0); list.Select(start, length); }
        }
        static Control IconHost(Control control)
        {
            if (control is BaseEdit) foreach (Control inner in control.Controls) if (inner.Dock == DockStyle.Fill) return inner;
            return control;
        }
        static void MakeRoom(Control editor, Control box, bool needed)
        {
            var room = editor.Controls["ErrorIconRoom"];
            if (needed && room == null)
            {
                room = new Panel { Name = "ErrorIconRoom", Dock = DockStyle.Right, Width = SystemInformation.SmallIconSize.Width + 2, BackColor = box.BackColor };
                editor.Controls.Add(room);
                editor.Controls.SetChildIndex(room, editor.Controls.GetChildIndex(box) + 1);
            }
            else if (!needed && room != null) { editor.Controls.Remove(room); room.Dispose(); }
        }
        public string GetError(Control control) => control != null && errors.TryGetValue(control, out var e) ? e.ErrorText : "";
        public ErrorType GetErrorType(Control control) => control != null && errors.TryGetValue(control, out var e) ? e.ErrorType : ErrorType.None;
        public void ClearErrors() { foreach (var c in new List<Control>(errors.Keys)) SetError(c, ""); errors.Clear(); }
        public void UpdateBinding() => UpdateErrors();
        public void RefreshControls() => UpdateErrors();
        protected override void Dispose(bool disposing) { if (disposing) { if (followed != null) followed.PropertyChanged -= OnSourceChanged; provider.Dispose(); } base.Dispose(disposing); }
    }
    public abstract class ValidationRule
    {
        public string ErrorText { get; set; } = "";
        public ErrorType ErrorType { get; set; } = ErrorType.Critical;
        public abstract bool Validate(Control control, object value);
    }
    public class ConditionValidationRule : ValidationRule
    {
        public ConditionValidationRule() { }
        /// <summary>
        /// The name argument is dropped in this stub.
        /// </summary>
        public ConditionValidationRule(string name, ConditionOperator op, object value1 = null, object value2 = null) { ConditionOperator = op; Value1 = value1; Value2 = value2; }
        public ConditionOperator ConditionOperator { get; set; }
        public object Value1 { get; set; }
        public object Value2 { get; set; }
        public bool CaseSensitive { get; set; }
        static int Cmp(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull ? 0 : -1;
            if (b == null || b is DBNull) return 1;
            try { return Comparer.Default.Compare(Convert.ToDouble(a), Convert.ToDouble(b)); }
            catch (Exception) { return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture); }
        }
        public override bool Validate(Control control, object value)
        {
            string s = value?.ToString() ?? "";
            switch (ConditionOperator)
            {
                case ConditionOperator.Equals: return Cmp(value, Value1) == 0;
                case ConditionOperator.NotEquals: return Cmp(value, Value1) != 0;
                case ConditionOperator.Between: return Cmp(value, Value1) >= 0 && Cmp(value, Value2) <= 0;
                case ConditionOperator.NotBetween: return !(Cmp(value, Value1) >= 0 && Cmp(value, Value2) <= 0);
                case ConditionOperator.Less: return Cmp(value, Value1) < 0;
                case ConditionOperator.Greater: return Cmp(value, Value1) > 0;
                case ConditionOperator.GreaterOrEqual: return Cmp(value, Value1) >= 0;
                case ConditionOperator.LessOrEqual: return Cmp(value, Value1) <= 0;
                // CaseSensitive is ignored by these string tests in this stub: StartsWith and
                // EndsWith compare with case by the current culture and Contains compares with
                // case by ordinal. DevExpress compares without case while CaseSensitive is false.
                case ConditionOperator.BeginsWith: return s.StartsWith(Value1?.ToString() ?? "");
                case ConditionOperator.EndsWith: return s.EndsWith(Value1?.ToString() ?? "");
                case ConditionOperator.Contains: return s.Contains(Value1?.ToString() ?? "");
                case ConditionOperator.NotContains: return !s.Contains(Value1?.ToString() ?? "");
                case ConditionOperator.IsBlank: return s.Trim().Length == 0;
                case ConditionOperator.IsNotBlank: return s.Trim().Length > 0;
                // Like, NotLike, AnyOf and NotAnyOf reach this branch and pass any value in this
                // stub, where DevExpress evaluates each of them.
                default: return true;
            }
        }
    }
    public class DXValidationProvider : Component, ISupportInitialize
    {
        /// <summary>
        /// BeginInit and EndInit do nothing in this stub.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
        readonly Dictionary<Control, ValidationRule> rules = new Dictionary<Control, ValidationRule>();
        readonly DXErrorProvider errors = new DXErrorProvider();
        public DXValidationProvider() { }
        public DXValidationProvider(IContainer container) { container?.Add(this); }
        public ValidationMode ValidationMode { get; set; }
        public event ValidationFailedEventHandler ValidationFailed;
        public event ValidationSucceededEventHandler ValidationSucceeded;
        public void SetValidationRule(Control control, ValidationRule rule)
        {
            if (control == null) return;
            if (rule == null) { rules.Remove(control); return; }
            bool isNew = !rules.ContainsKey(control);
            rules[control] = rule;
            // An editor left as it was shows its error but lets the focus go; a value typed in that fails keeps it.
            if (isNew) control.Validating += (s, e) => { if (ValidationMode == ValidationMode.Auto && !Validate(control) && (!(control is BaseEdit edit) || edit.IsModified)) e.Cancel = true; };
        }
        public ValidationRule GetValidationRule(Control control) => rules.TryGetValue(control, out var r) ? r : null;
        public bool Validate()
        {
            bool ok = true;
            foreach (var c in rules.Keys) ok &= Validate(c);
            return ok;
        }
        public bool Validate(Control control)
        {
            if (!rules.TryGetValue(control, out var rule)) return true;
            object value = control is BaseEdit be ? be.EditValue : control.Text;
            bool ok = rule.Validate(control, value);
            errors.SetError(control, ok ? "" : rule.ErrorText, rule.ErrorType);
            if (ok) ValidationSucceeded?.Invoke(this, new ValidationSucceededEventArgs(control));
            else ValidationFailed?.Invoke(this, new ValidationFailedEventArgs(control, rule.ErrorText));
            return ok;
        }
        public List<Control> GetInvalidControls() { var l = new List<Control>(); foreach (var c in rules.Keys) if (!string.IsNullOrEmpty(errors.GetError(c))) l.Add(c); return l; }
        public void RemoveControlError(Control control) => errors.SetError(control, "");
    }
    public class ValidationFailedEventArgs : EventArgs { public ValidationFailedEventArgs(Control c, string text) { InvalidControl = c; ErrorText = text; } public Control InvalidControl { get; } public string ErrorText { get; set; } }
    public delegate void ValidationFailedEventHandler(object sender, ValidationFailedEventArgs e);
    public class ValidationSucceededEventArgs : EventArgs { public ValidationSucceededEventArgs(Control c) { ValidControl = c; } public Control ValidControl { get; } }
    public delegate void ValidationSucceededEventHandler(object sender, ValidationSucceededEventArgs e);
}
