// Stand-in for DevExpress 22.2's Coded UI support (DevExpress.Utils.CodedUISupport): the element kinds,
// the element-info structures that describe an inner element of a control (a grid cell, a tree list node,
// a ribbon item ...), the property names, and CodedUIUtils, which turns values into the invariant text
// that crosses the IPC connection and back.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Linq;
using System.Text;

namespace DevExpress.Utils.CodedUISupport
{
    /// <summary>The DevExpress controls the Coded UI support knows, by the number a window reports (0: none).</summary>
    public enum DXControlsSupported
    {
        TextEditControl = 1, SimpleButtonControl, CheckButtonControl, CheckEditControl, HyperLinkEditControl, TabHeaderControl,
        SpinEditControl, ButtonEditControl, CheckedListBoxControl, PictureEditControl, LabelControl, SplitContainerControl,
        PanelControl, ProgressBarControl, MarqueeProgressBarControl, ScrollableControl, GridControl, ScrollBarBaseControl,
        PopupBaseFormControl, PopupBaseEditControl, DateEditControl, DateEditCalendarBaseControl, BaseListBoxControl,
        TrackBarControl, TrackBarControlNonScaled, RangeTrackBarControl, ComboBoxEditControl, CalcEditControl,
        CheckedComboBoxEditControl, ColorEditControl, ColorCellsControl, FontEditControl, ImageComboBoxEditControl,
        ImageEditControl, LookUpEditBaseControl, MemoExEditControl, MRUEditControl, TimeEditControl, DropDownButtonControl,
        FilterControl, FilterComboBox, GridCustomizationFormControl, CustomizationListBoxControl, LayoutControl,
        TreeListControl, TreeListCustomizationForm, TreeListCustomizationListBoxControl, PivotGridControl,
        PivotCustomizationForm, PivotCustomizationListBoxControl, VerticalGridControl, VerticalGridCustomizationForm,
        VerticalGridCustomizationListBoxControl, PropertyGridControl, PropertyGridPropertyDescription, NavBarControl,
        AccordionControl, Alert_AlertFormControl, AppMenuFileLabel, AutoHideContainer, AutoHideControl, CustomLinksControl,
        DocumentContainer, FloatDocumentForm, FloatForm, FloatingBarControlForm, FloatingScrollBar, GalleryControlClient,
        GalleryItemImagePopupForm, HorizontalRuler, VerticalRuler, OverlayLayeredWindow, RibbonStatusBar, RichEdit,
        TabControl, TabPage, XtraForm, XtraMdiTabControl, XtraMessageBoxForm, ucDiagram, ucTrackBarControl,
        Wrapper_DevExpress_XtraBars_BarControl, Wrapper_DevExpress_XtraBars_CustomBarControl,
        Wrapper_DevExpress_XtraBars_Docking_DockPanel, Wrapper_DevExpress_XtraBars_PopupMenu,
        Wrapper_DevExpress_XtraBars_Ribbon_BackstageViewControl, Wrapper_DevExpress_XtraBars_Ribbon_GalleryDropDownBarControl,
        Wrapper_DevExpress_XtraBars_Ribbon_RibbonControl, Wrapper_DevExpress_XtraBars_ToolbarBaseControl,
        Wrapper_DevExpress_XtraEditors_ButtonsPanelControl, Wrapper_DevExpress_XtraEditors_NavigatorBase,
        Wrapper_DevExpress_XtraEditors_RadioGroup, Wrapper_DevExpress_XtraEditors_TokenEdit,
        Wrapper_DevExpress_XtraPrinting_Preview_PrintControl, Wrapper_DevExpress_XtraTabbedMdi_XtraMdiTabPage
    }

    /// <summary>The kinds of top-level DevExpress window, numbered as <see cref="DXControlsSupported"/> numbers them.</summary>
    public enum DXControlType { XtraForm = DXControlsSupported.XtraForm, SubMenuControlForm = 1000 }

    public enum GridControlElements
    {
        Nothing, Row, Cell, CellButton, EmptyCell, Column, ColumnHeader, ColumnHeaderPanel, ColumnEdge, ColumnEdit,
        ColumnFilterButton, ColumnContainer, MultiLineColumnHeader, Band, BandHeader, BandHeaderPanel, BandEdge, BandedColumn,
        BandedColumnHeader, BandedColumnContainer, GroupRow, GroupPanel, GroupPanelColumn, GroupPanelMultiLineColumn,
        GroupPanelColumnFilterButton, RowIndicator, RowPreview, RowGroupButton, RowFooter, RowFooterCell, GridFooter,
        GridFooterCell, FilterPanel, FilterPanelText, FilterPanelCloseButton, FilterPanelCustomizeButton, FilterPanelMRUButton,
        FilterPanelActiveCheckBox, FilterPanelCheckBox, FilterButton, LeftFixedDiv, RightFixedDiv, MasterTabPageHeader,
        QueryCustomizationFormFilterButton, GridControlRow, GridControlCell, GridControlCellButton, GridControlColumnHeader,
        GridControlColumnEdge, GridControlColumnFilterButton, GridControlBand, GridControlBandEdge, GridControlGroupRow,
        GridControlGroupPanel, GridControlGroupPanelColumn, GridControlRowIndicator, GridControlRowPreview,
        GridControlRowGroupButton, GridControlRowFooter, GridControlRowFooterCell, GridControlFooter, GridControlFooterCell,
        GridControlFilterPanel, GridControlFilterPanelText, GridControlFilterPanelCloseButton,
        GridControlFilterPanelCustomizeButton, GridControlFilterPanelMRUButton, GridControlFilterPanelActiveButton,
        GridControlFixedLeftDiv, GridControlFixedRightDiv, GridControlMasterTabPageHeader, GridControlCardCaption
    }

    public enum GridControlViews { GridView, BandedGridView, AdvBandedGridView, BandedView, CardView }
    public enum GridSelectionMode { Default, Row, MultipleRow, MultipleCell, CheckBoxRow }

    public enum TreeListElements
    {
        None, Node, Cell, CheckBox, Column, ColumnHeader, ColumnHeaderEdge, ColumnFilterButton, ColumnFooter, ColumnFooterCell,
        ExpandButton, StateImage, Indicator, IndicatorEdge, RowIndicatorEdge, AutoFilterRow, FilterPanel, FilterPanelAnd,
        FilterPanelOr, FilterPanelBracket, FilterPanelButton, FilterPanelCloseButton, NodeButton, NodeCheckBox,
        NodeSelectImage, NodeStateImage, SummaryFooter, SummaryFooterCell, TopFixedContent, TreeListNode, TreeListAutoFilterRow,
        TreeListColumnHeader, TreeListColumnFilterButton, TreeListFilterPanelElement, TreeListFilterPanelText,
        TreeListFilterPanelActiveButton, TreeListFilterPanelCloseButton, TreeListFilterPanelCustomizeButton,
        TreeListFilterPanelMRUButton, TreeListFixedColumnsDiv, TreeListNodeSelectImage, TreeListRowFooter,
        TreeListRowFooterCell, TreeListRowIndicator, TreeListSummaryFooter, TreeListSummaryFooterCell
    }

    public enum TreeListPropertiesForSet { None, Value, Checked, Expanded, FilterString, Fixed, Height, Width, SortIndex, SortOrder, StateImageIndex, VisibleIndex }
    public enum Side { Left, Right }

    public enum VerticalGridElements
    {
        None, Row, RowHeader, RowCategory, CategoryRow, Cell, CellText, HeaderCell, HeaderCellImage, HeaderSeparator,
        ExpandButton, BandEdge, RowEdge, RecordValueEdge, MultiEditorCellSeparator
    }

    public enum PivotGridElements
    {
        None, Cell, FieldHeader, FieldHeaderExpandButton, FieldHeaderFilterButton, FieldValue, FieldValueExpandButton,
        FieldValueRightEdge, Header, HeaderField, HeadersArea, CustomizationListBoxItem
    }

    public enum PivotAreaType { RowArea, ColumnArea, FilterArea, DataArea }
    public enum PivotFieldValueType { Unknown, Value, Total, GrandTotal, RowGrandTotal, ColumnGrandTotal }
    public enum PivotElementPropertiesForSet { None, Visible, Sizes, Type }

    public enum RibbonElements
    {
        Control, Page, PageCategory, PageGroup, Item, BaseButtonItem, BarButtonItem, EditItem, EditItemControl, ItemDrop,
        ItemDropButton, Gallery, GalleryGroup, GalleryItem, GalleryButtonUp, GalleryButtonDown, GalleryButtonDropDown,
        GalleryUpButton, GalleryDownButton, GalleryDropDownButton, GroupCaption, GroupCaptionButton, ApplicationButton,
        QuickAccessToolbar, PageHeaderItem, PageHeaderToolbar, CaptionBar, RibbonCaptionBar, FormCaptionButton,
        WindowCaptionButton, PanelLeftScrollButton, PanelRightScrollButton, RibbonPanelLeftScrollButton
    }

    public enum BarElementTypes { Unknown, Default, SimpleButton, CheckItem, EditItem, Menu, MenuButton, MenuCheckItem, MenuEdit, Gallery, OpenSubItemArrow, CustomOuterBorder, DockPanelButton }
    public enum XtraBarsPropertyNames { Caption, Enabled, Visible, Checked, Selected, EditValue, LinkChecked, LinkEditValue, ApplicationMenuControl }
    public enum PopupControlPropertyNames { Handle }
    public enum MdiClientElementType { None, MdiClientDocument, MdiChild, Document, DocumentHeader, DocumentCloseButton, DocumentGroup, CloseButton, TabButton, DockPanel }
    public enum TabPanelButtonType { None, Close, DropDown, Next, Prev }
    public enum DockingManager { None, Bars, DockManager, XtraDocking, XtraTabbedMdi }
    public enum OrientationKind { Undefined, Vertical, Horizontal }
    public enum AlertFormElements { None, Caption, Text, Body, CaptionButton, ContentButton, HotTrackedButton }
    public enum FormElements { None, FormCaption, Caption, CaptionBar, TitleButton, Button, BarControl }
    public enum NavBarControlElements { None, Group, GroupButton, Link, ExpandButton, UpButton, DownButton, OverflowPanelButton, Splitter }
    public enum AccordionControlElements { None, Group, Item }
    public enum LayoutControlElements { Unknown, LayoutControlItem, LayoutGroup, TabbedGroup, TabbedGroupItem, ControlItem, ControlItemCell, GroupCell, GroupTab, ItemTab, TabControlItem }
    public enum LayoutControlElementsProperties { Text, Visible, Expanded, Selected }
    public enum PrintControlElements { None, Brick, Margin }
    public enum ZoomTrackBarButtons { none, zoomIn, zoomOut }

    /// <summary>The names of the properties the Coded UI support reads and sets, by control.</summary>
    public static class DXPropertyNames
    {
        public static class TextControl { public const string Text = "Text"; }
        public static class TextEdit { public const string EditValue = "EditValue"; }
        public static class CalcEdit { public const string ValueAsString = "ValueAsString"; }
        public static class ComboBoxEdit
        {
            public const string Text = "Text";
            public const string ValueAsString = "ValueAsString";
            public const string SelectedIndex = "SelectedIndex";
            public const string AutoSearchText = "AutoSearchText";
        }
        public static class CheckedComboBoxEdit
        {
            public const string CheckedIndices = "CheckedIndices";
            public const string CheckedIndicesAsString = "CheckedIndicesAsString";
            public const string CheckedItems = "CheckedItems";
        }
        public static class TreeList
        {
            public const string FilterActive = "FilterActive";
            public const string FilterString = "FilterString";
            public const string LeftCoord = "LeftCoord";
            public const string TopVisibleNodeIndex = "TopVisibleNodeIndex";
            public const string VisibleIndex = "VisibleIndex";
        }
        public static class TreeListElement
        {
            public const string Value = "Value";
            public const string Checked = "Checked";
            public const string CheckState = "CheckState";
            public const string Expanded = "Expanded";
            public const string FilterString = "FilterString";
            public const string Fixed = "Fixed";
            public const string Height = "Height";
            public const string Width = "Width";
            public const string SortIndex = "SortIndex";
            public const string SortOrder = "SortOrder";
            public const string StateImageIndex = "StateImageIndex";
            public const string VisibleIndex = "VisibleIndex";
        }
        public static class VerticalGrid
        {
            public const string FocusedCell = "FocusedCell";
            public const string FocusedCellAsString = "FocusedCellAsString";
            public const string FocusedRowAsString = "FocusedRowAsString";
            public const string RecordWidth = "RecordWidth";
            public const string RecordsInterval = "RecordsInterval";
            public const string RowHeaderWidth = "RowHeaderWidth";
        }
        public static class VerticalGridCell
        {
            public const string Value = "Value";
            public const string ValueAsString = "ValueAsString";
            public const string ActiveEditorValue = "ActiveEditorValue";
            public const string CellWidth = "CellWidth";
        }
        public static class PivotFieldHeader
        {
            public const string Area = "Area";
            public const string AreaIndex = "AreaIndex";
            public const string FieldPositionAsString = "FieldPositionAsString";
        }
        public static class PivotFieldValue { public const string FieldWidth = "FieldWidth"; }
        public static class PrintViewControl
        {
            public const string LeftMargin = "LeftMargin";
            public const string RightMargin = "RightMargin";
            public const string TopMargin = "TopMargin";
            public const string BottomMargin = "BottomMargin";
        }
    }

    /// <summary>A value as it crosses the connection: its invariant text and the full name of its type.</summary>
    [Serializable]
    public struct ValueStruct
    {
        public string ValueAsString;
        public string ValueTypeName;
        public string DisplayText;
        public string ErrorText;
        public bool WasValueRead;

        public ValueStruct(object value)
        {
            ValueAsString = CodedUIUtils.ConvertToString(value);
            ValueTypeName = value == null ? null : value.GetType().FullName;
            DisplayText = ValueAsString;
            ErrorText = null;
            WasValueRead = true;
        }

        public ValueStruct(string valueAsString, string valueTypeName)
        {
            ValueAsString = valueAsString;
            ValueTypeName = valueTypeName;
            DisplayText = valueAsString;
            ErrorText = null;
            WasValueRead = true;
        }
    }

    /// <summary>A value that is known once it has been set.</summary>
    [Serializable]
    public class OptionalValue<T>
    {
        T value;

        public bool HasValue { get; private set; }

        public T Value
        {
            get { return value; }
            set { this.value = value; HasValue = true; }
        }
    }

    [Serializable]
    public struct GridElementInfo
    {
        public GridControlElements ElementType;
        public string ViewName;
        public string ColumnName;
        public int RowHandle;
    }

    [Serializable]
    public struct TreeListElementInfo
    {
        OptionalValue<string> columnCaption;

        public TreeListElements ElementType;
        public int[] NodesHierarchy;
        public string ColumnName;
        public bool IsAutoFilterRowElement;
        public Side Side;

        public OptionalValue<string> ColumnCaption
        {
            get { return columnCaption ?? (columnCaption = new OptionalValue<string>()); }
        }
    }

    [Serializable]
    public struct TreeListElementVariableInfo
    {
        public bool IsElementFound;
        public TreeListPropertiesForSet PropertyForSet;
        public ValueStruct Value;
        public ValueStruct Tag;
        public string DisplayText;
        public bool Checked;
        public bool Expanded;
        public bool Focused;
        public bool Selected;
        public string FilterString;
        public string Fixed;
        public int Height;
        public int Width;
        public int NodesCount;
        public int SortIndex;
        public System.Windows.Forms.SortOrder SortOrder;
        public int StateImageIndex;
        public int VisibleIndex;
    }

    [Serializable]
    public struct TreeListCustomizationListBoxItemInfo
    {
        OptionalValue<string> columnCaption;

        public string ColumnName;
        public int? Index;
        public int VisibleIndex;
        public string Rectangle;

        public OptionalValue<string> ColumnCaption
        {
            get { return columnCaption ?? (columnCaption = new OptionalValue<string>()); }
        }
    }

    [Serializable]
    public struct VerticalGridElementInfo
    {
        public VerticalGridElements ElementType;
        public string RowName;
        public string RowCaption;
        public int RecordIndex;
        public int CellIndex;
        public int CaptionIndex;
        public int SeparatorIndex;
    }

    [Serializable]
    public struct VerticalGridElementVariableInfo
    {
        public bool IsElementFound;
        public ValueStruct Value;
        public string DisplayText;
        public string ParentRow;
        public string Style;
        public string Fixed;
        public string CellLengths;
        public string HeaderCellLengths;
        public bool Expanded;
        public int ChildrenCount;
        public int VisibleIndex;
        public int Height;
        public int Width;
    }

    [Serializable]
    public struct PropertyDescriptionVariableInfo
    {
        public bool IsElementFound;
        public string Description;
        public string DisplayedProperty;
        public string ParentCategory;
    }

    [Serializable]
    public struct PivotGridElementInfo
    {
        public PivotGridElements ElementType;
        public PivotAreaType Area;
        public int AreaIndex;
        public bool Visible;
        public string FieldName;
        public string DataFieldName;
        public string RowFieldName;
        public string ColumnFieldName;
        public int ColumnIndex;
        public int RowIndex;
        public ValueStruct CellValue;
        public string DisplayText;
        public PivotFieldValueType FieldValueType;
        public ValueStruct FieldValueValue;
        public int FieldValueLevel;
        public int? FieldValueLastLevelIndex;
        public int FieldValueWidth;
        public int? CustomizationListBoxItemIndex;
    }

    [Serializable]
    public struct RibbonElementSearchInfo
    {
        public RibbonElements ElementType;
        public string PageCategory;
        public string Page;
        public string PageGroup;
        public string Item;
        public string OwnerItem;
        public string GalleryGroup;
        public string GalleryItem;
        public string FormCaptionButtonKind;
        public bool InToolbar;
        public bool InCaptionBar;
    }

    [Serializable]
    public struct MdiClientElementInfo
    {
        public MdiClientElementType ElementType;
        public DockingManager Manager;
        public long MdiClientHandle;
        public string DocumentName;
        public int DocumentGroupIndex;
        public string ButtonName;
        public TabPanelButtonType ButtonType;
        public Guid DockPanelId;
    }

    [Serializable]
    public struct MdiClientDocumentDockInfo
    {
        public DockingManager Manager;
        public int DocumentGroupIndex;
        public int DocumentIndex;
        public bool IsFloating;
        public OrientationKind Orientation;
    }

    [Serializable]
    public struct DockPanelElementInfo
    {
        public bool IsButton;
        public string ButtonName;
        public bool IsTabButton;
        public Guid TabButtonPanelId;
        public bool IsResizeZone;
        public string ResizeZoneSide;
    }

    [Serializable]
    public struct DockPanelDockInfo
    {
        public string DockingStyleAsString;
        public Point FloatLocation;
        public int Index;
        public bool IsTab;
        public bool IsMdiTab;
        public MdiClientDocumentDockInfo MdiTabDockInfo;
        public bool KeepCurrentParent;
        public string TargetPanelName;
        public string TargetPanelLayoutAsString;
        public string TargetPanelLastChildName;
        public int TargetPanelLastChildHierarchyLevel;
    }

    [Serializable]
    public struct AccordionControlElementInfo
    {
        public AccordionControlElements ElementType;
        public string GroupName;
        public string ItemName;
    }

    [Serializable]
    public struct FormElementInfo
    {
        public FormElements ElementType;
        public string Name;
    }

    [Serializable]
    public struct LayoutControlElementInfo
    {
        public LayoutControlElements ElementType;
        public string Name;
        /// <summary>The element info of the group that holds this element, or null.</summary>
        public object Parent;
    }

    /// <summary>An appearance as text: colors, font and alignments in their invariant form.</summary>
    [Serializable]
    public class AppearanceObjectSerializable
    {
        public string BackColor;
        public string BackColor2;
        public string BorderColor;
        public string ForeColor;
        public string Font;
        public int FontHeight;
        public LinearGradientMode GradientMode;
        public string HAlignment;
        public TextOptionsSerializable TextOptions;
    }

    [Serializable]
    public class TextOptionsSerializable
    {
        public string HAlignment;
        public string VAlignment;
        public string WordWrap;
        public string Trimming;
        public string HotkeyPrefix;
    }

    /// <summary>
    /// Turns values into the invariant text that crosses the IPC connection, and back: through the type's
    /// converter (colors, fonts, rectangles, points, sizes, dates, enums by name, numbers), a window handle
    /// as its number, an array as its items joined by ';'.
    /// </summary>
    public static class CodedUIUtils
    {
        public static string ConvertToString(object value)
        {
            if (value == null)
                return null;
            if (value is string)
                return (string)value;
            if (value is IntPtr)
                return ((IntPtr)value).ToInt64().ToString(CultureInfo.InvariantCulture);
            if (value is Array)
                return string.Join(";", ((Array)value).Cast<object>().Select(ConvertToString));
            return TypeDescriptor.GetConverter(value.GetType()).ConvertToInvariantString(value);
        }

        public static T ConvertFromString<T>(this string value)
        {
            return (T)ConvertFromString(value, typeof(T));
        }

        /// <param name="typeName">The full name of the type, found in the loaded assemblies.</param>
        public static object ConvertFromString(string value, string typeName)
        {
            if (typeName == null)
                return value;
            Type type = Type.GetType(typeName) ?? AppDomain.CurrentDomain.GetAssemblies().Select(a => a.GetType(typeName)).FirstOrDefault(t => t != null);
            if (type == null)
                throw new ArgumentException("Unknown type " + typeName, "typeName");
            return ConvertFromString(value, type);
        }

        public static object ConvertFromString(string value, Type type)
        {
            if (type == typeof(string))
                return value;
            if (value == null)
                return type.IsValueType ? Activator.CreateInstance(type) : null;
            if (type == typeof(IntPtr))
                return new IntPtr(long.Parse(value, CultureInfo.InvariantCulture));
            if (type.IsArray)
            {
                string[] parts = value.Length == 0 ? new string[0] : value.Split(';');
                Array array = Array.CreateInstance(type.GetElementType(), parts.Length);
                for (int i = 0; i < parts.Length; i++)
                    array.SetValue(ConvertFromString(parts[i], type.GetElementType()), i);
                return array;
            }
            return TypeDescriptor.GetConverter(type).ConvertFromInvariantString(value);
        }

        /// <summary>The value of a <see cref="ValueStruct"/> as an object of its own type.</summary>
        public static object GetValue(ValueStruct value)
        {
            return ConvertFromString(value.ValueAsString, value.ValueTypeName);
        }

        public static T GetValue<T>(this ValueStruct value)
        {
            return CastToType<T>(GetValue(value));
        }

        /// <summary>The value as a T: itself, its text converted, or converted by <see cref="Convert"/>.</summary>
        public static T CastToType<T>(object value)
        {
            if (value is T)
                return (T)value;
            if (value is string)
                return ConvertFromString<T>((string)value);
            Type type = typeof(T);
            if (type.IsEnum)
                return (T)Enum.ToObject(type, value);
            return (T)Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// A method call as the remote side runs it by reflection: "Name(a|b)", the arguments in their invariant
        /// text, "null" for none; with <paramref name="withTypeNames"/> each argument is written "TypeFullName:text".
        /// </summary>
        public static string GetMethodStringForHandleViaReflection(string methodName, object[] parameters, bool withTypeNames)
        {
            var text = new StringBuilder(methodName).Append('(');
            for (int i = 0; parameters != null && i < parameters.Length; i++)
            {
                if (i > 0)
                    text.Append('|');
                object parameter = parameters[i];
                if (parameter == null)
                    text.Append("null");
                else
                {
                    if (withTypeNames)
                        text.Append(parameter.GetType().FullName).Append(':');
                    text.Append(ConvertToString(parameter));
                }
            }
            return text.Append(')').ToString();
        }
    }
}
