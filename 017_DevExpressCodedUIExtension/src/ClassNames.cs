/*
 * Holds the string class names that identify DevExpress UI elements and a few Windows windows in
 * Coded UI searches, and lets some of these names stand in for each other.
 * CompareClassNameOrBaseClassName first compares two search properties directly. If that fails, it
 * maps one class name through an alias table and compares again. The table pairs the menu, bar and
 * ribbon item names with their base-button-item names, in both directions. It is built on the
 * first read of BaseClassNames and stored only once it is fully filled, so readers never see a
 * partly filled table.
 */
using System.Collections.Generic;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension
{
    /// <summary>
    /// Static-only holder: the constants are reached through the type name, and the alias helpers
    /// read a lazily built static table.
    /// </summary>
    internal class ClassNames
    {
        #region fields

        /// <summary>
        /// Each constant's value equals its field name, except MenuWindow, Desktop and
        /// WindowClassName. Any comparison against a constant uses its value, so changing a value
        /// changes what that comparison matches, while renaming a field does not.
        /// </summary>
        public const string EditorButton = "EditorButton";
        public const string CheckedListBoxItem = "CheckedListBoxItem";
        public const string CheckedListBoxControl = "CheckedListBoxControl";
        public const string GridControlCell = "GridControlCell";
        public const string GridControlCellButton = "GridControlCellButton";
        public const string GridControlColumnHeader = "GridControlColumnHeader";
        public const string GridControlGroupPanel = "GridControlGroupPanel";
        public const string GridControlGroupRow = "GridControlGroupRow";
        public const string GridControlRow = "GridControlRow";
        public const string GridControlRowPreview = "GridControlRowPreview";
        public const string GridControlRowIndicator = "GridControlRowIndicator";
        public const string GridControlRowGroupButton = "GridControlRowGroupButton";
        public const string GridControlGroupPanelColumn = "GridControlGroupPanelColumn";
        public const string GridControlColumnEdge = "GridControlColumnEdge";
        /// <summary>
        /// The five filter-panel suffixes here (Customize, Close, Active and MRU buttons, plus
        /// Text) recur one-for-one in the TreeList filter-panel names further down.
        /// </summary>
        public const string GridControlFilterPanel = "GridControlFilterPanel";
        public const string GridControlFilterPanelCustomizeButton = "GridControlFilterPanelCustomizeButton";
        public const string GridControlFilterPanelCloseButton = "GridControlFilterPanelCloseButton";
        public const string GridControlFilterPanelActiveButton = "GridControlFilterPanelActiveButton";
        public const string GridControlFilterPanelMRUButton = "GridControlFilterPanelMRUButton";
        public const string GridControlFilterPanelText = "GridControlFilterPanelText";
        public const string GridControlBand = "GridControlBand";
        public const string GridControlBandEdge = "GridControlBandEdge";
        public const string GridControlFixedLeftDiv = "GridControlFixedLeftDiv";
        public const string GridControlFixedRightDiv = "GridControlFixedRightDiv";
        public const string GridControlColumnFilterButton = "GridControlColumnFilterButton";
        public const string GridControlGroupPanelColumnFilterButton = "GridControlGroupPanelColumnFilterButton";
        public const string GridControlRowFooter = "GridControlRowFooter";
        public const string GridControlRowFooterCell = "GridControlRowFooterCell";
        public const string GridControlFooter = "GridControlFooter";
        public const string GridControlFooterCell = "GridControlFooterCell";
        public const string GridControlMasterTabPageHeader = "GridControlMasterTabPageHeader";
        public const string ScrollBar = "ScrollBar";
        public const string TextEdit = "TextEdit";
        public const string MemoEdit = "MemoEdit";
        public const string CalcEdit = "CalcEdit";
        public const string ButtonEdit = "ButtonEdit";
        public const string SimpleButton = "SimpleButton";
        public const string CalculatorButton = "CalculatorButton";
        public const string MemoExPopupForm = "MemoExPopupForm";
        public const string PopupListBox = "PopupListBox";
        public const string PopupImageComboBoxEditListBox = "PopupImageComboBoxEditListBox";
        public const string CheckedPopupContainerForm = "CheckedPopupContainerForm";
        public const string SplitContainerControl = "SplitContainerControl";
        public const string ZoomTrackBarControl = "ZoomTrackBarControl";
        public const string NavigatorButton = "NavigatorButton";
        public const string SplitGroupPanel = "SplitGroupPanel";
        public const string RadioGroup = "RadioGroup";
        public const string RadioGroupItem = "RadioGroupItem";
        public const string PopupCalcEditForm = "PopupCalcEditForm";
        public const string CustomizationForm = "CustomizationForm";
        public const string DropDownButtonArrowButton = "DropDownButtonArrowButton";
        public const string XtraTabControlHeader = "XtraTabControlHeader";
        public const string CloseButton = "CloseButton";
        public const string FilterComboBox = "FilterComboBox";
        public const string PopupOutlookDateFilterControl = "PopupOutlookDateFilterControl";
        public const string PopupContainerForm = "PopupContainerForm";
        public const string PopupContainerEdit = "PopupContainerEdit";
        public const string XtraScrollableControlVerticalScroll = "XtraScrollableControlVerticalScroll";
        public const string XtraScrollableControlHorizontalScroll = "XtraScrollableControlHorizontalScroll";
        public const string ColumnCustomizationListBoxItem = "ColumnCustomizationListBoxItem";
        public const string BandCustomizationListBoxItem = "BandCustomizationListBoxItem";
        public const string PopupMenuBarControl = "PopupMenuBarControl";
        public const string CustomPopupBarControl = "CustomPopupBarControl";
        public const string GalleryDropDownBarControl = "GalleryDropDownBarControl";

        /// <summary>
        /// These two values use the Windows form for system-defined window classes, '#' followed by
        /// a number, rather than a control type name.
        /// </summary>
        public const string MenuWindow = "#32768";
        public const string Desktop = "#32769";

        public const string DockPanelButton = "DockPanelButton";
        public const string DockPanelTabButton = "DockPanelTabButton";
        public const string DockPanelResizeZone = "DockPanelResizeZone";
        public const string AutoHideContainerButton = "AutoHideContainerButton";

        public const string RibbonPageCategory = "RibbonPageCategory";
        public const string RibbonPage = "RibbonPage";

        public const string RibbonPageGroup = "RibbonPageGroup";

        /// <summary>
        /// RibbonItem and RibbonBaseButtonItem are in the alias table built by InitBaseClassNames,
        /// so a comparison that matches one of them also accepts the other.
        /// </summary>
        public const string RibbonItem = "RibbonItem";
        public const string RibbonEditItem = "RibbonEditItem";
        public const string RibbonBaseButtonItem = "RibbonBaseButtonItem";
        public const string RibbonItemDrop = "RibbonItemDrop";

        public const string RibbonGroupCaptionButton = "RibbonGroupCaptionButton";

        public const string RibbonGallery = "RibbonGallery";
        public const string RibbonGalleryItem = "RibbonGalleryItem";
        public const string RibbonGalleryGroup = "RibbonGalleryGroup";
        public const string RibbonGalleryUpButton = "RibbonGalleryUpButton";
        public const string RibbonGalleryDownButton = "RibbonGalleryDownButton";
        public const string RibbonGalleryDropDownButton = "RibbonGalleryDropDownButton";

        public const string RibbonQuickAccessToolbar = "RibbonQuickAccessToolbar";
        public const string RibbonCaptionBar = "RibbonCaptionBar";
        public const string RibbonApplicationButton = "RibbonApplicationButton";
        public const string RibbonPanelRightScrollButton = "RibbonPanelRightScrollButton";
        public const string RibbonPanelLeftScrollButton = "RibbonPanelLeftScrollButton";
        public const string PageHeaderToolbar = "PageHeaderToolbar";

        public const string WindowTitleButton = "WindowTitleButton";

        public const string BackstageViewControlItem = "BackstageViewControlItem";
        public const string AppMenuFileLabelButton = "AppMenuFileLabelButton";

        public const string PivotGridCell = "PivotGridCell";
        public const string PivotGridHeadersArea = "PivotGridHeadersArea";
        public const string PivotGridFieldHeader = "PivotGridFieldHeader";
        public const string PivotGridFieldValue = "PivotGridFieldValue";
        public const string PivotGridFieldValueExpandButton = "PivotGridFieldValueExpandButton";
        public const string PivotGridFieldHeaderFilterButton = "PivotGridFieldHeaderFilterButton";
        public const string PivotGridFieldHeaderExpandButton = "PivotGridFieldHeaderExpandButton";
        public const string PivotGridFieldValueRightEdge = "PivotGridFieldValueRightEdge";
        public const string PivotCustomizationListBoxItem = "PivotCustomizationListBoxItem";

        /// <summary>
        /// The menu and bar item and base-button-item names in this group are alias-table keys as
        /// well. Editing one of their values changes both the constant and the alias lookup that
        /// uses it.
        /// </summary>
        public const string MenuItem = "MenuItem";
        public const string BarItem = "BarItem";
        public const string MenuEditItem = "MenuEditItem";
        public const string BarEditItem = "BarEditItem";
        public const string MenuBaseButtonItem = "MenuBaseButtonItem";
        public const string BarBaseButtonItem = "BarBaseButtonItem";
        public const string SizeGrip = "SizeGrip";

        public const string MdiClientDocumentHeader = "MdiClientDocumentHeader";
        public const string MdiClientDocumentCloseButton = "MdiClientDocumentCloseButton";
        public const string MdiClientDocumentGroup = "MdiClientDocumentGroup";
        public const string MdiClientTabButton = "MdiClientTabButton";
        public const string MdiClientTabCloseButton = "MdiClientTabCloseButton";
        public const string MdiClientTabDropDownButton = "MdiClientTabDropDownButton";
        public const string MdiClientTabPrevButton = "MdiClientTabPrevButton";
        public const string MdiClientTabNextButton = "MdiClientTabNextButton";
        public const string WindowTitleBar = "WindowTitleBar";
        public const string DocumentSelectorItem = "DocumentSelectorItem";
        public const string AdornerLayeredWindow = "AdornerLayeredWindow";

        /// <summary>
        /// The TreeList names repeat many GridControl element kinds (cell, column header, row
        /// indicator, fixed dividers, footers, filter panel) under their own prefix, so grid and
        /// tree list elements never share a class name.
        /// </summary>
        public const string TreeListCell = "TreeListCell";
        public const string TreeListColumnHeader = "TreeListColumnHeader";
        public const string TreeListNode = "TreeListNode";
        public const string TreeListAutoFilterRow = "TreeListAutoFilterRow";
        public const string TreeListNodeButton = "TreeListNodeButton";
        public const string TreeListNodeCheckBox = "TreeListNodeCheckBox";
        public const string TreeListNodeSelectImage = "TreeListNodeSelectImage";
        public const string TreeListNodeStateImage = "TreeListNodeStateImage";
        public const string TreeListRowIndicator = "TreeListRowIndicator";
        public const string TreeListRowIndicatorEdge = "TreeListRowIndicatorEdge";
        public const string TreeListColumnHeaderEdge = "TreeListColumnHeaderEdge";
        public const string TreeListColumnFilterButton = "TreeListColumnFilterButton";
        public const string TreeListFixedLeftDiv = "TreeListFixedLeftDiv";
        public const string TreeListFixedRightDiv = "TreeListFixedRightDiv";
        public const string TreeListSummaryFooter = "TreeListSummaryFooter";
        public const string TreeListSummaryFooterCell = "TreeListSummaryFooterCell";
        public const string TreeListRowFooter = "TreeListRowFooter";
        public const string TreeListRowFooterCell = "TreeListRowFooterCell";
        public const string TreeListFilterPanel = "TreeListFilterPanel";
        public const string TreeListFilterPanelActiveButton = "TreeListFilterPanelActiveButton";
        public const string TreeListFilterPanelCloseButton = "TreeListFilterPanelCloseButton";
        public const string TreeListFilterPanelCustomizeButton = "TreeListFilterPanelCustomizeButton";
        public const string TreeListFilterPanelMRUButton = "TreeListFilterPanelMRUButton";
        public const string TreeListFilterPanelText = "TreeListFilterPanelText";
        public const string TreeListCustomizationListBoxItem = "TreeListCustomizationListBoxItem";

        public const string NavBarExpandButton = "NavBarExpandButton";
        public const string NavBarGroupButton = "NavBarGroupButton";
        public const string NavBarGroup = "NavBarGroup";
        public const string NavBarLink = "NavBarLink";
        public const string NavBarOverflowPanelButton = "NavBarOverflowPanelButton";
        public const string NavBarSplitter = "NavBarSplitter";
        public const string NavBarUpButton = "NavBarUpButton";
        public const string NavBarDownButton = "NavBarDownButton";

        public const string VerticalGridCell = "VerticalGridCell";
        public const string VerticalGridRow = "VerticalGridRow";
        public const string VerticalGridCategoryRow = "VerticalGridCategoryRow";
        public const string VerticalGridHeaderCell = "VerticalGridHeaderCell";
        public const string VerticalGridExpandButton = "VerticalGridExpandButton";
        public const string VerticalGridRecordValueEdge = "VerticalGridRecordValueEdge";
        public const string VerticalGridHeaderSeparator = "VerticalGridHeaderSeparator";
        public const string VerticalGridRowEdge = "VerticalGridRowEdge";
        public const string VerticalGridMultiEditorCellSeparator = "VerticalGridMultiEditorCellSeparator";
        public const string VerticalGridBandEdge = "VerticalGridBandEdge";
        public const string VerticalGridHeaderCellImage = "VerticalGridHeaderCellImage";

        /// <summary>
        /// Each of the eleven VerticalGrid suffixes above has a PropertyGrid counterpart here.
        /// PropertyDescriptionControl and the two customization list item names are additions with
        /// no VerticalGrid twin.
        /// </summary>
        public const string PropertyGridCell = "PropertyGridCell";
        public const string PropertyGridRow = "PropertyGridRow";
        public const string PropertyGridCategoryRow = "PropertyGridCategoryRow";
        public const string PropertyGridHeaderCell = "PropertyGridHeaderCell";
        public const string PropertyGridExpandButton = "PropertyGridExpandButton";
        public const string PropertyGridRecordValueEdge = "PropertyGridRecordValueEdge";
        public const string PropertyGridHeaderSeparator = "PropertyGridHeaderSeparator";
        public const string PropertyGridRowEdge = "PropertyGridRowEdge";
        public const string PropertyGridMultiEditorCellSeparator = "PropertyGridMultiEditorCellSeparator";
        public const string PropertyGridBandEdge = "PropertyGridBandEdge";
        public const string PropertyGridHeaderCellImage = "PropertyGridHeaderCellImage";
        public const string PropertyDescriptionControl = "PropertyDescriptionControl";
        public const string RowCustomizationListBoxItem = "RowCustomizationListBoxItem";
        public const string CategoryRowCustomizationListBoxItem = "CategoryRowCustomizationListBoxItem";

        /// <summary>
        /// The value is a name prefix in the Windows Forms style for native window classes, not the
        /// name of a DevExpress element type.
        /// </summary>
        public const string WindowClassName = "WindowsForms10.Window";
        public const string BarItemOpenArrow = "BarItemOpenArrow";
        #endregion

        /// <summary>
        /// Returns true when classNameToCompare matches className as given. Failing that, it maps
        /// className.Value through the alias table and compares that string. For example, if
        /// className.Value is "BarItem", the second check is against "BarBaseButtonItem", so a
        /// search written for either name finds the element. When the value has no alias, the
        /// second check repeats the comparison using the raw string.
        /// </summary>
        public static bool CompareClassNameOrBaseClassName(SearchProperty className, SearchProperty classNameToCompare) {
            if (classNameToCompare.Compare(className))
                return true;
            // The string overload of Compare is used here because the alias is a bare string, not
            // a SearchProperty.
            return classNameToCompare.Compare(GetBaseClassNameFromKnownClassName(className.Value));
        }

        /// <summary>
        /// Returns the alias for a name in the table, and otherwise returns the input unchanged.
        /// For example, "MenuItem" gives "MenuBaseButtonItem", while "TextEdit" gives "TextEdit"
        /// and null gives null.
        /// </summary>
        public static string GetBaseClassNameFromKnownClassName(string className) {
            // The null check comes first because Dictionary.ContainsKey throws
            // ArgumentNullException for a null key.
            if (className != null && BaseClassNames.ContainsKey(className))
                return BaseClassNames[className];
            return className;
        }
        /// <summary>
        /// Holds null until the first read of BaseClassNames. After that it holds a finished table
        /// that is never modified.
        /// </summary>
        static Dictionary<string, string> baseClassNames;
        protected static Dictionary<string, string> BaseClassNames {
            get {
                // Two threads can both see null here and each build a table. Both tables have the
                // same six entries, so whichever write lands last holds the same contents.
                if (baseClassNames == null)
                    InitBaseClassNames();
                return baseClassNames;
            }
        }
        /// <summary>
        /// Builds the alias table in a local variable and stores it only once all entries are
        /// added. Each of the three pairs is entered in both directions, so the lookup works
        /// whichever name of a pair the element reports. Dictionary.Add throws on a duplicate key,
        /// so adding a pair here requires both of its names to be absent already.
        /// </summary>
        protected static void InitBaseClassNames() {
            Dictionary<string, string> names = new Dictionary<string, string>();
            names.Add(MenuBaseButtonItem, MenuItem);
            names.Add(BarBaseButtonItem, BarItem);
            names.Add(RibbonBaseButtonItem, RibbonItem);
            names.Add(MenuItem, MenuBaseButtonItem);
            names.Add(BarItem, BarBaseButtonItem);
            names.Add(RibbonItem, RibbonBaseButtonItem);
            // The volatile write publishes the reference only after every Add has completed, so a
            // thread that reads the new reference sees all six entries.
            System.Threading.Volatile.Write(ref baseClassNames, names);
        }
    }
}
