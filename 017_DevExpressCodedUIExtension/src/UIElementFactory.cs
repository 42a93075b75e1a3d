/*
 * Maps a native window handle to a DXTechnologyElement subclass, chosen by the DevExpress control
 * kind reported for that handle. The single static method gets an integer from
 * Utilities.GetDXControlNumber, casts it to DXControlsSupported, and switches on it to construct
 * the matching element around the same handle. A tab header handle is resolved through its parent
 * handle by a recursive call. An XtraForm element is built from the MSAA plugin's element for the
 * window rather than from the raw handle. Any kind not listed falls back to a plain
 * DXTechnologyElement, so every handle produces an element unless a call in the chosen branch
 * throws.
 */
using System;

using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITesting;

using DevExpress.Utils.CodedUISupport;
using DevExpress.Utils.Accessibility.Native;

namespace DevExpress.CodedUIExtension {
    /// <summary>
    /// Holds no state, so GetUIElement can be called for any handle in any order, and each call
    /// builds a fresh element.
    /// </summary>
    public class UIElementFactory {
        /// <summary>
        /// Classifies the handle once, then picks the constructor from the result. Most branches
        /// pass the handle through unchanged. Only the tab header and XtraForm branches compute a
        /// different input first. Callers get the base type DXTechnologyElement and must type-check
        /// it themselves to reach behaviour specific to one control.
        /// </summary>
        public static DXTechnologyElement GetUIElement(IntPtr handle) {
            // Every branch, default included, assigns this before break. That satisfies C#
            // definite assignment at the return, so a new case must also assign it.
            DXTechnologyElement uiTechnologyElement;
            // Casting an int to an enum never fails in C#. A number with no matching
            // DXControlsSupported member still becomes a value, matches no case below, and ends in
            // the default branch.
            DXControlsSupported dxControlSupportedNumber = (DXControlsSupported)Utilities.GetDXControlNumber(handle);
            // A switch matches exact enum values only, with no notion of one control deriving from
            // another. For example, a handle reported as DateEditControl gets
            // DateEditTechnologyElement, never PopupBaseEditTechnologyElement. Each control kind
            // therefore needs its own case to get a specialised element.
            switch(dxControlSupportedNumber) {
                // The simple branches each wrap the reported handle in one element type. Adding
                // support for a new control means adding an enum member and a case here that does
                // the same.
                case DXControlsSupported.TextEditControl:
                    uiTechnologyElement = new TextEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.SimpleButtonControl:
                    uiTechnologyElement = new SimpleButtonTechnologyElement(handle);
                    break;
                case DXControlsSupported.CheckButtonControl:
                    uiTechnologyElement = new CheckButtonTechnologyElement(handle);
                    break;
                case DXControlsSupported.CheckEditControl:
                    uiTechnologyElement = new CheckEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.HyperLinkEditControl:
                    uiTechnologyElement = new HyperLinkEditTechnologyElement(handle);
                    break;
                // No element is built for the header itself. The header stands for whatever its
                // parent window is.
                case DXControlsSupported.TabHeaderControl:
                    var parentHandle = Utilities.GetDXElementParentHandle(handle);
                    // Re-enters the whole classification for the parent handle, so the parent's
                    // reported kind decides the element. If the parent also reports
                    // TabHeaderControl, the call repeats one level higher until some ancestor
                    // reports another kind.
                    uiTechnologyElement = GetUIElement(parentHandle);
                    break;
                case DXControlsSupported.SpinEditControl:
                    uiTechnologyElement = new SpinEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.ButtonEditControl:
                    uiTechnologyElement = new ButtonEditTechnologyElement(handle);
                    break;
                // CheckedListBoxControl and BaseListBoxControl below are separate values with
                // separate element types, and are matched independently.
                case DXControlsSupported.CheckedListBoxControl:
                    uiTechnologyElement = new CheckedListBoxControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.PictureEditControl:
                    uiTechnologyElement = new PictureEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.LabelControl:
                    uiTechnologyElement = new LabelControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.SplitContainerControl:
                    uiTechnologyElement = new SplitContainerControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.PanelControl:
                    uiTechnologyElement = new PanelControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.ProgressBarControl:
                    uiTechnologyElement = new ProgressBarControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.MarqueeProgressBarControl:
                    uiTechnologyElement = new MarqueeProgressBarControlTechnologyElement(handle);
                    break;
                // The element class names here do not always echo the enum names. For example,
                // ScrollableControl yields XtraScrollableControlTechnologyElement, so search by
                // the constructed type, not by the enum text.
                case DXControlsSupported.ScrollableControl:
                    uiTechnologyElement = new XtraScrollableControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.GridControl:
                    uiTechnologyElement = new GridControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.ScrollBarBaseControl:
                    uiTechnologyElement = new ScrollBarBaseTechnologyElement(handle);
                    break;
                case DXControlsSupported.PopupBaseFormControl:
                    uiTechnologyElement = new PopupBaseFormTechnologyElement(handle);
                    break;
                // PopupBaseEditControl is a separate value from the date, time, calc, combo and
                // other edit kinds listed further down. Each of those reaches its own element, not
                // this one.
                case DXControlsSupported.PopupBaseEditControl:
                    uiTechnologyElement = new PopupBaseEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.DateEditControl:
                    uiTechnologyElement = new DateEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.DateEditCalendarBaseControl:
                    uiTechnologyElement = new DateEditCalendarBaseTechnologyElement(handle);
                    break;
                case DXControlsSupported.BaseListBoxControl:
                    uiTechnologyElement = new BaseListBoxControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.TrackBarControl:
                    uiTechnologyElement = new TrackBarControlTechnologyElement(handle);
                    break;
                // The non-scaled track bar reuses the same element class as TrackBarControl. The
                // two enum values differ only in how they are classified, not in the wrapper they
                // get.
                case DXControlsSupported.TrackBarControlNonScaled:
                    uiTechnologyElement = new TrackBarControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.RangeTrackBarControl:
                    uiTechnologyElement = new RangeTrackBarControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.Wrapper_DevExpress_XtraEditors_NavigatorBase:
                    uiTechnologyElement = new NavigatorBaseTechnologyElement(handle);
                    break;
                case DXControlsSupported.Wrapper_DevExpress_XtraEditors_RadioGroup:
                    uiTechnologyElement = new RadioGroupTechnologyElement(handle);
                    break;
                case DXControlsSupported.TimeEditControl:
                    uiTechnologyElement = new TimeEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.CalcEditControl:
                    uiTechnologyElement = new CalcEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.ComboBoxEditControl:
                    uiTechnologyElement = new ComboBoxEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.ImageComboBoxEditControl:
                    uiTechnologyElement = new ImageComboBoxEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.CheckedComboBoxEditControl:
                    uiTechnologyElement = new CheckedComboBoxEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.FontEditControl:
                    uiTechnologyElement = new FontEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.MemoExEditControl:
                    uiTechnologyElement = new MemoExEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.ImageEditControl:
                    uiTechnologyElement = new ImageEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.ColorEditControl:
                    uiTechnologyElement = new ColorEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.TabControl:
                    uiTechnologyElement = new XtraTabControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.TabPage:
                    uiTechnologyElement = new XtraTabPageTechnologyElement(handle);
                    break;
                case DXControlsSupported.ColorCellsControl:
                    uiTechnologyElement = new ColorCellsControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.MRUEditControl:
                    uiTechnologyElement = new MRUEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.LookUpEditBaseControl:
                    uiTechnologyElement = new LookUpEditBaseTechnologyElement(handle);
                    break;
                // The grid customization form and its list box each get their own element.
                // Vertical grid, tree list and pivot grid repeat this pattern with their own form
                // and list-box pairs further down.
                case DXControlsSupported.GridCustomizationFormControl:
                    uiTechnologyElement = new GridCustomizationFormTechnologyElement(handle);
                    break;
                case DXControlsSupported.CustomizationListBoxControl:
                    uiTechnologyElement = new CustomizationListBoxTechnologyElement(handle);
                    break;
                case DXControlsSupported.DropDownButtonControl:
                    uiTechnologyElement = new DropDownButtonTechnologyElement(handle);
                    break;
                case DXControlsSupported.XtraMessageBoxForm:
                    uiTechnologyElement = new XtraMessageBoxFormTechnologyElement(handle);
                    break;
                case DXControlsSupported.FilterControl:
                    uiTechnologyElement = new FilterControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.LayoutControl:
                    uiTechnologyElement = new LayoutControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.CustomLinksControl:
                    uiTechnologyElement = new CustomLinksControlTechnologyElement(handle);
                    break;
                // Two enum values fall through to a single constructor. A handle reported as
                // either BarControl or CustomBarControl gets
                // CustomPopupBarControlTechnologyElement.
                case DXControlsSupported.Wrapper_DevExpress_XtraBars_BarControl:
                case DXControlsSupported.Wrapper_DevExpress_XtraBars_CustomBarControl:
                    uiTechnologyElement = new CustomPopupBarControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.Wrapper_DevExpress_XtraBars_PopupMenu:
                    uiTechnologyElement = new PopupMenuBarControlTechnologyElement(handle);
                    break;
                // Unlike the two cases above, ToolbarBaseControl maps to
                // CustomBarControlTechnologyElement. Do not merge it with them, because the
                // classes differ.
                case DXControlsSupported.Wrapper_DevExpress_XtraBars_ToolbarBaseControl:
                    uiTechnologyElement = new CustomBarControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.Wrapper_DevExpress_XtraBars_Ribbon_GalleryDropDownBarControl:
                    uiTechnologyElement = new GalleryDropDownBarControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.NavBarControl:
                    uiTechnologyElement = new NavBarControlTechnologyElement(handle);
                    break;
                // Alert forms, floating bar forms, dock panels, float forms and the auto-hide
                // container and control below are each treated as windows in their own right. Each
                // gets a dedicated element rather than being resolved through a parent like the
                // tab header.
                case DXControlsSupported.Alert_AlertFormControl:
                    uiTechnologyElement = new AlertFormTechnologyElement(handle);
                    break;
                case DXControlsSupported.FloatingBarControlForm:
                    uiTechnologyElement = new FloatingBarControlFormTechnologyElement(handle);
                    break;
                case DXControlsSupported.Wrapper_DevExpress_XtraBars_Docking_DockPanel:
                    uiTechnologyElement = new DockPanelTechnologyElement(handle);
                    break;
                case DXControlsSupported.FloatForm:
                    uiTechnologyElement = new FloatFormTechnologyElement(handle);
                    break;
                case DXControlsSupported.AutoHideContainer:
                    uiTechnologyElement = new AutoHideContainerTechnologyElement(handle);
                    break;
                case DXControlsSupported.AutoHideControl:
                    uiTechnologyElement = new AutoHideControlTechnologyElement(handle);
                    break;
                // Ribbon, print preview, gallery popup and backstage cases all pass the handle
                // unchanged. Only the element type differs, as in the simple branches above.
                case DXControlsSupported.Wrapper_DevExpress_XtraBars_Ribbon_RibbonControl:
                    uiTechnologyElement = new RibbonControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.Wrapper_DevExpress_XtraPrinting_Preview_PrintControl:
                    uiTechnologyElement = new PrintViewControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.GalleryItemImagePopupForm:
                    uiTechnologyElement = new GalleryItemImagePopupFormTechnologyElement(handle);
                    break;
                case DXControlsSupported.Wrapper_DevExpress_XtraBars_Ribbon_BackstageViewControl:
                    uiTechnologyElement = new BackstageViewControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.GalleryControlClient:
                    uiTechnologyElement = new GalleryControlClientTechnologyElement(handle);
                    break;
                case DXControlsSupported.AppMenuFileLabel:        
                    uiTechnologyElement = new AppMenuFileLabelTechnologyElement(handle);
                    break;
                case DXControlsSupported.PivotGridControl:
                    uiTechnologyElement = new PivotGridControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.RibbonStatusBar:
                    uiTechnologyElement = new RibbonStatusBarTechnologyElement(handle);
                    break;
                // Both the MDI tab control and an individual MDI tab page become
                // MdiClientTechnologyElement. A test therefore sees the same wrapper type
                // whichever of the two handles it hits.
                case DXControlsSupported.XtraMdiTabControl:
                case DXControlsSupported.Wrapper_DevExpress_XtraTabbedMdi_XtraMdiTabPage:
                    uiTechnologyElement = new MdiClientTechnologyElement(handle);
                    break;
                case DXControlsSupported.DocumentContainer:
                    uiTechnologyElement = new DocumentContainerTechnologyElement(handle);
                    break;
                case DXControlsSupported.FloatDocumentForm:
                    uiTechnologyElement = new FloatDocumentFormTechnologyElement(handle);
                    break;
                // The only branch whose constructor takes something other than the raw handle. The
                // static DXTechnologyManager.MsaaTestPluginInstance turns the window handle into
                // an MSAA element, and the form element wraps that. So this case depends on that
                // plugin instance being set when a form handle arrives.
                case DXControlsSupported.XtraForm:
                    uiTechnologyElement = new XtraFormTechnologyElement(DXTechnologyManager.MsaaTestPluginInstance.GetElementFromWindowHandle(handle));
                    break;
                // ButtonsPanelControl is wrapped as AdornerLayeredWindowTechnologyElement, not an
                // element named after the panel.
                case DXControlsSupported.Wrapper_DevExpress_XtraEditors_ButtonsPanelControl:
                    uiTechnologyElement = new AdornerLayeredWindowTechnologyElement(handle);
                    break;
                case DXControlsSupported.FilterComboBox:
                    uiTechnologyElement = new FilterComboBoxTechnologyElement(handle);
                    break;
                case DXControlsSupported.TreeListControl:
                    uiTechnologyElement = new TreeListTechnologyElement(handle);
                    break;
                case DXControlsSupported.VerticalGridControl:
                    uiTechnologyElement = new VerticalGridTechnologyElement(handle);
                    break;
                case DXControlsSupported.PropertyGridControl:
                    uiTechnologyElement = new PropertyGridTechnologyElement(handle);
                    break;
                case DXControlsSupported.VerticalGridCustomizationForm:
                    uiTechnologyElement = new VerticalGridCustomizationFormTechnologyElement(handle);
                    break;
                case DXControlsSupported.VerticalGridCustomizationListBoxControl:
                    uiTechnologyElement = new VerticalGridCustomizationListBoxTechnologyElement(handle);
                    break;
                case DXControlsSupported.PropertyGridPropertyDescription:
                    uiTechnologyElement = new PropertyGridPropertyDescriptionTechnologyElement(handle);
                    break;
                case DXControlsSupported.TreeListCustomizationForm:
                    uiTechnologyElement = new TreeListCustomizationFormTechnologyElement(handle);
                    break;
                case DXControlsSupported.TreeListCustomizationListBoxControl:
                    uiTechnologyElement = new TreeListCustomizationListBoxTechnologyElement(handle);
                    break;
                // The rich edit control and its horizontal and vertical rulers are classified
                // separately. A ruler handle gets a ruler element, not the rich edit one.
                case DXControlsSupported.RichEdit:
                    uiTechnologyElement = new RichEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.HorizontalRuler:
                    uiTechnologyElement = new HorizontalRulerTechnologyElement(handle);
                    break;
                case DXControlsSupported.VerticalRuler:
                    uiTechnologyElement = new VerticalRulerTechnologyElement(handle);
                    break;
                case DXControlsSupported.PivotCustomizationForm:
                    uiTechnologyElement = new PivotCustomizationFormTechnologyElement(handle);
                    break;
                case DXControlsSupported.PivotCustomizationListBoxControl:
                    uiTechnologyElement = new PivotCustomizationListBoxTechnologyElement(handle);
                    break;
                // Floating scroll bars have their own value and element, separate from
                // ScrollBarBaseControl above.
                case DXControlsSupported.FloatingScrollBar:
                    uiTechnologyElement = new FloatingScrollBarTechnologyElement(handle);
                    break;
                case DXControlsSupported.Wrapper_DevExpress_XtraEditors_TokenEdit:
                    uiTechnologyElement = new TokenEditTechnologyElement(handle);
                    break;
                case DXControlsSupported.AccordionControl:
                    uiTechnologyElement = new AccordionControlTechnologyElement(handle);
                    break;
                case DXControlsSupported.OverlayLayeredWindow:
                    uiTechnologyElement = new OverlayLayeredWindowTechnologyElement(handle);
                    break;
                // Catches every value not listed, including numbers with no enum member. The
                // result is a generic element around the handle rather than null or an exception,
                // so unknown controls still appear as plain elements.
                default:
                    uiTechnologyElement = new DXTechnologyElement(handle);
                    break;
            }
            // Single exit point. The tab header branch returns whatever the recursive call built,
            // so its result may be any element type listed above.
            return uiTechnologyElement;
        }

    }
}
