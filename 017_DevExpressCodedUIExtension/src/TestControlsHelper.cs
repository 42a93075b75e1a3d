/*
 * Maps control kind names, given as strings, to the test control classes that wrap them, and
 * returns the general DXTestControl type for any name the table does not hold. The table is one
 * static dictionary shared by all callers and filled on the first lookup. Its keys come from the
 * string constants in the nested DXControlTypes class, plus six layout element names converted to
 * strings. Callers need only GetTestControlTypeFromControlTypeName, which fills the table itself,
 * so no setup call has to come first.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.CodedUIExtension.DXTestControls.v22_2;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// Holds the lookup table and the name sets other code uses to find and describe elements;
    /// every member is static or nested, so no instance is needed.
    /// </summary>
    internal class TestControlsHelper {
        /// <summary>
        /// Stays null until the first lookup fills it. Keys use the default string comparer, which
        /// is ordinal and case-sensitive, so "edit" does not match a key "Edit".
        /// </summary>
        protected static Dictionary<string, Type> testControlsTypes;
        /// <summary>
        /// Builds the whole table in one pass. The field is set to the new, empty dictionary before
        /// any entry is added. Dictionary.Add throws ArgumentException on a key it already holds,
        /// so every name added here must be distinct. If one repeats, the first lookup throws, and
        /// later lookups find the field non-null and see only the entries added before the failure.
        /// </summary>
        protected static void FillDictionary() {
            testControlsTypes = new Dictionary<string, Type>();
            // Example: a caller passing DXControlTypes.Edit gets typeof(DXTextEdit) back from the
            // lookup method.
            testControlsTypes.Add(DXControlTypes.Edit, typeof(DXTextEdit));
            testControlsTypes.Add(DXControlTypes.CheckBox, typeof(DXCheckBox));
            testControlsTypes.Add(DXControlTypes.CheckButton, typeof(DXCheckButton));
            testControlsTypes.Add(DXControlTypes.List, typeof(DXListBox));
            testControlsTypes.Add(DXControlTypes.ListItem, typeof(DXListBoxItem));
            testControlsTypes.Add(DXControlTypes.Button, typeof(DXButton));
            testControlsTypes.Add(DXControlTypes.CheckedComboBox, typeof(DXCheckedComboBox));
            testControlsTypes.Add(DXControlTypes.ComboBox, typeof(DXComboBox));
            testControlsTypes.Add(DXControlTypes.LookUpEdit, typeof(DXLookUpEdit));

            testControlsTypes.Add(DXControlTypes.CheckedListBox, typeof(DXCheckedListBox));
            testControlsTypes.Add(DXControlTypes.TrackBar, typeof(DXTrackBar));
            testControlsTypes.Add(DXControlTypes.RangeTrackBar, typeof(DXRangeTrackBar));
            // Two separate kind names, one taken from the Coded UI ControlType and one literal,
            // both resolve to DXDateTimePicker, so either report gets the same wrapper.
            testControlsTypes.Add(DXControlTypes.DateTimePicker, typeof(DXDateTimePicker));
            testControlsTypes.Add(DXControlTypes.DateTimeEdit, typeof(DXDateTimePicker));
            testControlsTypes.Add(DXControlTypes.MRUEdit, typeof(DXMRUEdit));
            testControlsTypes.Add(DXControlTypes.FilterControl, typeof(DXFilterControl));
            testControlsTypes.Add(DXControlTypes.SplitContainerControl, typeof(DXSplitContainerControl));
            testControlsTypes.Add(DXControlTypes.ScrollBarControl, typeof(DXScrollBar));
            testControlsTypes.Add(DXControlTypes.ScrollableControl, typeof(DXScrollableControl));
            testControlsTypes.Add(DXControlTypes.RadioButton, typeof(DXRadioButton));
            testControlsTypes.Add(DXControlTypes.RadioGroup, typeof(DXRadioGroup));

            testControlsTypes.Add(DXControlTypes.Calendar, typeof(DXCalendar));
            testControlsTypes.Add(DXControlTypes.Cell, typeof(DXCell));
            // The Table kind resolves to the grid wrapper DXGrid. Rows, group rows, cells,
            // headers, bands and footers below each get their own wrapper type.
            testControlsTypes.Add(DXControlTypes.Table, typeof(DXGrid));
            testControlsTypes.Add(DXControlTypes.ColumnHeader, typeof(DXColumnHeader));
            testControlsTypes.Add(DXControlTypes.Row, typeof(DXRow));
            testControlsTypes.Add(DXControlTypes.GroupRow, typeof(DXGroupRow));
            testControlsTypes.Add(DXControlTypes.GridFooter, typeof(DXGridFooter));
            testControlsTypes.Add(DXControlTypes.GridFooterCell, typeof(DXGridFooterCell));
            testControlsTypes.Add(DXControlTypes.RowFooter, typeof(DXRowFooter));
            testControlsTypes.Add(DXControlTypes.RowFooterCell, typeof(DXRowFooterCell));
            testControlsTypes.Add(DXControlTypes.ColorEdit, typeof(DXColorEdit));
            testControlsTypes.Add(DXControlTypes.BandedColumnHeader, typeof(DXBandedColumnHeader));
            testControlsTypes.Add(DXControlTypes.GridBand, typeof(DXGridBand));
            testControlsTypes.Add(DXControlTypes.PopupEdit, typeof(DXPopupEdit));

            testControlsTypes.Add(DXControlTypes.NavBar, typeof(DXNavBar));
            testControlsTypes.Add(DXControlTypes.NavBarGroup, typeof(DXNavBarGroup));
            testControlsTypes.Add(DXControlTypes.NavBarGroupButton, typeof(DXNavBarGroupButton));
            testControlsTypes.Add(DXControlTypes.NavBarLink, typeof(DXNavBarLink));
            testControlsTypes.Add(DXControlTypes.NavBarOverflowPanelButton, typeof(DXNavBarOverflowPanelButton));

            // Menu and MenuBar share DXMenu, and MenuItem and BarItem share DXMenuItem. Each is
            // still its own key, because Add does not accept a repeated name.
            testControlsTypes.Add(DXControlTypes.Menu, typeof(DXMenu));
            testControlsTypes.Add(DXControlTypes.MenuBar, typeof(DXMenu));
            testControlsTypes.Add(DXControlTypes.MenuItem, typeof(DXMenuItem));
            testControlsTypes.Add(DXControlTypes.BarItem, typeof(DXMenuItem));

            // Check items and base button items of both menus and bars map to
            // DXMenuBaseButtonItem, four keys in all. The menu and bar edit items both map to
            // DXMenuEditItem.
            testControlsTypes.Add(DXControlTypes.MenuCheckItem, typeof(DXMenuBaseButtonItem));
            testControlsTypes.Add(DXControlTypes.BarCheckItem, typeof(DXMenuBaseButtonItem));
            testControlsTypes.Add(DXControlTypes.MenuEditItem, typeof(DXMenuEditItem));
            testControlsTypes.Add(DXControlTypes.BarEditItem, typeof(DXMenuEditItem));
            testControlsTypes.Add(DXControlTypes.BarBaseButtonItem, typeof(DXMenuBaseButtonItem));
            testControlsTypes.Add(DXControlTypes.MenuBaseButtonItem, typeof(DXMenuBaseButtonItem));

            // The print view kind maps to DXPrinting, and the brick kind maps to DXPrintingBrick.
            // PrintControlMargin has no entry and falls back to DXTestControl.
            testControlsTypes.Add(DXControlTypes.PrintViewControl, typeof(DXPrinting));
            testControlsTypes.Add(DXControlTypes.PrintControlBrick, typeof(DXPrintingBrick));

            testControlsTypes.Add(DXControlTypes.PivotGrid, typeof(DXPivotGrid));
            testControlsTypes.Add(DXControlTypes.PivotGridCell, typeof(DXPivotGridCell));
            testControlsTypes.Add(DXControlTypes.PivotGridFieldHeader, typeof(DXPivotGridFieldHeader));
            testControlsTypes.Add(DXControlTypes.PivotGridFieldValue, typeof(DXPivotGridFieldValue));

            // Window is a standard Coded UI kind, while DockPanel is a suite-specific literal;
            // each has its own wrapper.
            testControlsTypes.Add(DXControlTypes.Window, typeof(DXWindow));
            testControlsTypes.Add(DXControlTypes.DockPanel, typeof(DXDockPanel));
            
            testControlsTypes.Add(DXControlTypes.VerticalGrid, typeof(DXVerticalGrid));
            testControlsTypes.Add(DXControlTypes.VerticalGridCell, typeof(DXVerticalGridCell));
            testControlsTypes.Add(DXControlTypes.VerticalGridRow, typeof(DXVerticalGridRow));
            // Category rows reuse the ordinary row wrapper, so a lookup for
            // VerticalGridCategoryRow returns typeof(DXVerticalGridRow).
            testControlsTypes.Add(DXControlTypes.VerticalGridCategoryRow, typeof(DXVerticalGridRow));
            testControlsTypes.Add(DXControlTypes.VerticalGridHeaderCell, typeof(DXVerticalGridHeaderCell));

            // The five property grid names reuse the vertical grid wrappers one for one. For
            // example, PropertyGridHeaderCell resolves to DXVerticalGridHeaderCell.
            testControlsTypes.Add(DXControlTypes.PropertyGrid, typeof(DXVerticalGrid));
            testControlsTypes.Add(DXControlTypes.PropertyGridCell, typeof(DXVerticalGridCell));
            testControlsTypes.Add(DXControlTypes.PropertyGridRow, typeof(DXVerticalGridRow));
            testControlsTypes.Add(DXControlTypes.PropertyGridCategoryRow, typeof(DXVerticalGridRow));
            testControlsTypes.Add(DXControlTypes.PropertyGridHeaderCell, typeof(DXVerticalGridHeaderCell));

            testControlsTypes.Add(DXControlTypes.TreeList, typeof(DXTreeList));
            testControlsTypes.Add(DXControlTypes.TreeListCell, typeof(DXTreeListCell));
            testControlsTypes.Add(DXControlTypes.TreeListColumnHeader, typeof(DXTreeListColumnHeader));
            testControlsTypes.Add(DXControlTypes.TreeListNode, typeof(DXTreeListNode));
            // Ribbon entries cover the control, its page categories, pages, groups and items. The
            // key RibbonBaseButtonItem maps to DXRibbonButtonItem, whose name differs from the
            // key.
            testControlsTypes.Add(DXControlTypes.Ribbon, typeof(DXRibbon));
            testControlsTypes.Add(DXControlTypes.RibbonPageCategory, typeof(DXRibbonPageCategory));
            testControlsTypes.Add(DXControlTypes.RibbonPage, typeof(DXRibbonPage));
            testControlsTypes.Add(DXControlTypes.RibbonPageGroup, typeof(DXRibbonPageGroup));
            testControlsTypes.Add(DXControlTypes.RibbonItem, typeof(DXRibbonItem));
            testControlsTypes.Add(DXControlTypes.RibbonEditItem, typeof(DXRibbonEditItem));
            testControlsTypes.Add(DXControlTypes.RibbonBaseButtonItem, typeof(DXRibbonButtonItem));

            // These six keys come from layout element enum values passed through
            // CodedUIUtils.ConvertToString, not from DXControlTypes. They must not produce a
            // string equal to another key, or Add throws. All six resolve to DXBaseLayoutItem.
            testControlsTypes.Add(Utils.CodedUISupport.CodedUIUtils.ConvertToString(Utils.CodedUISupport.LayoutControlElements.ControlItem), typeof(DXBaseLayoutItem));
            testControlsTypes.Add(Utils.CodedUISupport.CodedUIUtils.ConvertToString(Utils.CodedUISupport.LayoutControlElements.ControlItemCell), typeof(DXBaseLayoutItem));
            testControlsTypes.Add(Utils.CodedUISupport.CodedUIUtils.ConvertToString(Utils.CodedUISupport.LayoutControlElements.GroupCell), typeof(DXBaseLayoutItem));
            testControlsTypes.Add(Utils.CodedUISupport.CodedUIUtils.ConvertToString(Utils.CodedUISupport.LayoutControlElements.GroupTab), typeof(DXBaseLayoutItem));
            testControlsTypes.Add(Utils.CodedUISupport.CodedUIUtils.ConvertToString(Utils.CodedUISupport.LayoutControlElements.ItemTab), typeof(DXBaseLayoutItem));
            testControlsTypes.Add(Utils.CodedUISupport.CodedUIUtils.ConvertToString(Utils.CodedUISupport.LayoutControlElements.TabControlItem), typeof(DXBaseLayoutItem));
        }
        /// <summary>
        /// Resolves a reported kind name to the wrapper type to use. For example, "NavBarLink"
        /// gives DXNavBarLink. "Separator" is defined in DXControlTypes but never added, so it
        /// gives DXTestControl, as does an unknown name such as "Foo". A null name makes
        /// ContainsKey throw ArgumentNullException.
        /// </summary>
        public static Type GetTestControlTypeFromControlTypeName(string controlType) {
            // Lazy fill: only the first call pays for building the table; later calls find the
            // field set and go straight to the lookup.
            if(testControlsTypes == null)
                FillDictionary();
            if(testControlsTypes.ContainsKey(controlType))
                return testControlsTypes[controlType];
            // Fallback for any name not in the table, so the method returns a type for every
            // non-null input and never returns null.
            return typeof(DXTestControl);
        }

        /// <summary>
        /// Control kind names used as keys. Standard kinds take their name from the Coded UI
        /// ControlType, so they match what the test framework reports. Suite-specific kinds are
        /// literal strings. Only some of these names are added to the table; the others resolve to
        /// DXTestControl.
        /// </summary>
        /// <summary>The class names the elements report, as ClassNames holds them.</summary>
        public class DXClassNames : ClassNames { }
        /// <summary>The names of the values the elements report, as the test controls' property names hold them.</summary>
        public class DXValues : DXVerticalGridRow.PropertyNames { }
        /// <summary>The names of the properties read from the controls.</summary>
        public class DXPropertyNames : DXTestControl.PropertyNames { }
        /// <summary>
        /// The fields are public static and not readonly, so their values are set by static
        /// initializers before FillDictionary first reads them. Changing a field before the first
        /// lookup changes the key that gets added. Changing it afterwards leaves the table's key
        /// unchanged, because the dictionary already holds the old string.
        /// </summary>
        public class DXControlTypes {
            public static string Edit = ControlType.Edit.Name;
            public static string CheckBox = ControlType.CheckBox.Name;
            public static string CheckButton = "CheckButton";
            public static string ScrollBarControl = "ScrollBarControl";
            public static string ScrollableControl = "ScrollableControl";
            public static string ComboBox = ControlType.ComboBox.Name;
            public static string LookUpEdit = "LookUpEdit";
            /// <summary>
            /// Client, TabPage, TabList, Separator and Group are defined here but never added, so a
            /// lookup with any of them returns DXTestControl.
            /// </summary>
            public static string Client = ControlType.Client.Name;
            public static string TabPage = ControlType.TabPage.Name;
            public static string TabList = ControlType.TabList.Name;
            public static string Window = ControlType.Window.Name;
            public static string Button = ControlType.Button.Name;
            public static string List = ControlType.List.Name;
            public static string ListItem = ControlType.ListItem.Name;
            public static string Separator = ControlType.Separator.Name;
            public static string Group = ControlType.Group.Name;
            /// <summary>
            /// TrackBar and RangeTrackBar are literal names with separate wrappers, DXTrackBar and
            /// DXRangeTrackBar.
            /// </summary>
            public static string TrackBar = "TrackBar";
            public static string RangeTrackBar = "RangeTrackBar";
            public static string RadioButton = ControlType.RadioButton.Name;
            public static string RadioGroup = "RadioGroup";
            /// <summary>
            /// ProgressBar, Image, Label, RowHeader, Text, Hyperlink and Custom take their names
            /// from ControlType but have no entry in the table.
            /// </summary>
            public static string ProgressBar = ControlType.ProgressBar.Name;
            public static string Image = ControlType.Image.Name;
            public static string Label = ControlType.Label.Name;
            public static string Table = ControlType.Table.Name;
            public static string Row = ControlType.Row.Name;
            public static string RowHeader = ControlType.RowHeader.Name;
            public static string Cell = ControlType.Cell.Name;
            public static string ColumnHeader = ControlType.ColumnHeader.Name;
            public static string Calendar = ControlType.Calendar.Name;
            public static string Text = ControlType.Text.Name;
            public static string CheckedListBox = "CheckedListBox";
            public static string CheckedComboBox = "CheckedComboBox";
            public static string FilterControl = "FilterControl";
            public static string Hyperlink = ControlType.Hyperlink.Name;
            public static string Custom = ControlType.Custom.Name;
            public static string DateTimePicker = ControlType.DateTimePicker.Name;
            public static string DateTimeEdit = "DateTimeEdit";
            /// <summary>
            /// WindowTitleBar has no entry, so a title bar resolves to the general DXTestControl,
            /// not to DXWindow.
            /// </summary>
            public static string WindowTitleBar = "WindowTitleBar";
            public static string MRUEdit = "MRUEdit";
            public static string SplitContainerControl = "SplitContainerControl";
            /// <summary>
            /// Grid footer, row footer and group row names are literals, and each one is added with
            /// its own wrapper.
            /// </summary>
            public static string GridFooter = "GridFooter";
            public static string GridFooterCell = "GridFooterCell";
            public static string RowFooter = "RowFooter";
            public static string RowFooterCell = "RowFooterCell";
            public static string GroupRow = "GroupRow";
            public static string ColorEdit = "ColorEdit";
            public static string BandedColumnHeader = "BandedColumnHeader";
            public static string GridBand = "GridBand";
            public static string MenuItem = ControlType.MenuItem.Name;
            /// <summary>
            /// Each of these item names is added. BarItem and MenuItem resolve to the same type,
            /// though one is a literal and the other comes from ControlType.
            /// </summary>
            public static string MenuEditItem = "MenuEditItem";
            public static string MenuCheckItem = "MenuCheckItem";
            public static string BarEditItem = "BarEditItem";
            public static string BarCheckItem = "BarCheckItem";
            public static string BarBaseButtonItem = "BarBaseButtonItem";
            public static string MenuBaseButtonItem = "MenuBaseButtonItem";
            public static string Menu = ControlType.Menu.Name;
            public static string MenuBar = ControlType.MenuBar.Name;
            public static string BarItem = "BarItem";
            /// <summary>
            /// Gallery item and gallery item group names have no entry, and neither do Gallery and
            /// RibbonGallery further down.
            /// </summary>
            public static string GalleryItem = "GalleryItem";
            public static string GalleryItemGroup = "GalleryItemGroup";
            public static string NavBar = "NavBar";
            public static string NavBarGroup = "NavBarGroup";
            public static string NavBarGroupButton = "NavBarGroupButton";
            public static string NavBarLink = "NavBarLink";
            /// <summary>
            /// The up, down and expand buttons and the splitter have no entry. Of the buttons in
            /// this group, only NavBarGroupButton and NavBarOverflowPanelButton are keys.
            /// </summary>
            public static string NavBarUpButton = "NavBarUpButton";
            public static string NavBarDownButton = "NavBarDownButton";
            public static string NavBarExpandButton = "NavBarExpandButton";
            public static string NavBarOverflowPanelButton = "NavBarOverflowPanelButton";
            public static string NavBarSplitter = "NavBarSplitter";
            public static string PopupEdit = "PopupEdit";
            /// <summary>
            /// DragBorder has no entry and falls back to DXTestControl.
            /// </summary>
            public static string DragBorder = "DragBorder";
            public static string PrintViewControl = "PrintViewControl";
            public static string PrintControlBrick = "PrintControlBrick";
            /// <summary>
            /// The value differs from the field name, so a reported element name will match this
            /// field only as "PrintingMargin".
            /// </summary>
            public static string PrintControlMargin = "PrintingMargin";
            public static string Gallery = "Gallery";
            public static string RibbonEditItem = "RibbonEditItem";
            public static string RibbonItem = "RibbonItem";
            public static string RibbonBaseButtonItem = "RibbonBaseButtonItem";
            public static string RibbonGallery = "RibbonGallery";
            public static string RibbonPageGroup = "RibbonPageGroup";
            public static string RibbonPage = "RibbonPage";
            public static string RibbonPageCategory = "RibbonPageCategory";
            /// <summary>
            /// RibbonBar has no entry, while Ribbon and its pages, groups and items do.
            /// </summary>
            public static string RibbonBar = "RibbonBar";
            public static string Ribbon = "Ribbon";
            public static string PivotGrid = "PivotGrid";
            public static string PivotGridFieldHeader = "PivotGridFieldHeader";
            public static string PivotGridCell = "PivotGridCell";
            public static string PivotGridFieldValue = "PivotGridFieldValue";
            public static string DockPanel = "DockPanel";

            /// <summary>
            /// Of the tree list names, only TreeList, TreeListNode, TreeListCell and
            /// TreeListColumnHeader are keys. The edges, node buttons, check boxes, images, row
            /// indicators, footers and TreeListElement all resolve to DXTestControl.
            /// </summary>
            public static string TreeList = "TreeList";
            public static string TreeListNode = "TreeListNode";
            public static string TreeListCell = "TreeListCell";
            public static string TreeListColumnHeader = "TreeListColumnHeader";
            public static string TreeListColumnHeaderEdge = "TreeListColumnHeaderEdge";
            public static string TreeListNodeButton = "TreeListNodeButton";
            public static string TreeListNodeCheckBox = "TreeListNodeCheckBox";
            public static string TreeListNodeSelectImage = "TreeListNodeSelectImage";
            public static string TreeListNodeStateImage = "TreeListNodeStateImage";
            public static string TreeListRowIndicator = "TreeListRowIndicator";
            public static string TreeListRowIndicatorEdge = "TreeListRowIndicatorEdge";
            public static string TreeListRowFooter = "TreeListRowFooter";
            public static string TreeListRowFooterCell = "TreeListRowFooterCell";
            public static string TreeListSummaryFooter = "TreeListSummaryFooter";
            public static string TreeListSummaryFooterCell = "TreeListSummaryFooterCell";
            public static string TreeListElement = "TreeListElement";

            /// <summary>
            /// The first five vertical grid names are keys. The expand button, edges, separators
            /// and header cell image fall back to DXTestControl.
            /// </summary>
            public static string VerticalGrid = "VerticalGrid";
            public static string VerticalGridCell = "VerticalGridCell";
            public static string VerticalGridRow = "VerticalGridRow";
            public static string VerticalGridCategoryRow = "VerticalGridCategoryRow";
            public static string VerticalGridHeaderCell = "VerticalGridHeaderCell";
            public static string VerticalGridExpandButton = "VerticalGridExpandButton";
            public static string VerticalGridRecordValueEdge = "VerticalGridRecordValueEdge";
            public static string VerticalGridHeaderSeparator = "VerticalGridHeaderSeparator";
            public static string VerticalGridRowEdge = "VerticalGridRowEdge";
            public static string VerticalGridMultiEditorCellSeparator = "VerticalGridMultiEditorCellSeparator";
            public static string VerticalGridBandEdge = "VerticalGridBandEdge";
            public static string VerticalGridHeaderCellImage = "VerticalGridHeaderCellImage";

            /// <summary>
            /// This set mirrors the vertical grid names one for one, and the same first five are
            /// keys. PropertyDescriptionControl has no counterpart in the vertical grid set and no
            /// entry.
            /// </summary>
            public static string PropertyGrid = "PropertyGrid";
            public static string PropertyGridCell = "PropertyGridCell";
            public static string PropertyGridRow = "PropertyGridRow";
            public static string PropertyGridCategoryRow = "PropertyGridCategoryRow";
            public static string PropertyGridHeaderCell = "PropertyGridHeaderCell";
            public static string PropertyGridExpandButton = "PropertyGridExpandButton";
            public static string PropertyGridRecordValueEdge = "PropertyGridRecordValueEdge";
            public static string PropertyGridHeaderSeparator = "PropertyGridHeaderSeparator";
            public static string PropertyGridRowEdge = "PropertyGridRowEdge";
            public static string PropertyGridMultiEditorCellSeparator = "PropertyGridMultiEditorCellSeparator";
            public static string PropertyGridBandEdge = "PropertyGridBandEdge";
            public static string PropertyGridHeaderCellImage = "PropertyGridHeaderCellImage";
            public static string PropertyDescriptionControl = "PropertyDescriptionControl";

            /// <summary>
            /// RichEdit and its two rulers have no entry, so each resolves to DXTestControl.
            /// </summary>
            public static string RichEdit = "RichEdit";
            public static string HorizontalRuler = "HorizontalRuler";
            public static string VerticalRuler = "VerticalRuler";

            /// <summary>
            /// None of the accordion names are added, so the control, its groups and its items all
            /// resolve to DXTestControl.
            /// </summary>
            public static string AccordionControl = "AccordionControl";
            public static string AccordionControlGroup = "AccordionControlGroup";
            public static string AccordionControlItem = "AccordionControlItem";
        }
    }
}
