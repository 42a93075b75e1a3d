/*
 * Routes every property write on a DevExpress control to the provider that matches the control's
 * technology element. Before dispatching, it re-finds the control when its remote Name is empty
 * and the element asks for it, activates the owning form, and focuses the control unless the
 * property is on an exempt list. A ValueTypeName write is not sent to the control. It is saved per
 * window handle, and TextEditPropertyProvider reads it once on the next ValueAsString write. After
 * the provider runs, a value typed into an in-place editor of a grid, vertical grid or tree list
 * is posted back to that container.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITesting;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;

namespace DevExpress.CodedUIExtension.PropertyProviders
{
    class SetPropertyValueManager
    {
        /// <summary>
        /// Created lazily by PropertiesNotLeadingToFocus. Read it only through that property,
        /// because the field stays null until the first access.
        /// </summary>
        protected static List<string> propertiesNotLeadingToFocus;
        /// <summary>
        /// Maps a control's window handle to the value type name saved by a ValueTypeName write. It
        /// is created lazily by SavedValueTypeNames. Each entry is consumed and removed by
        /// GetValueTypeName.
        /// </summary>
        protected static Dictionary<IntPtr, string> savedValueTypeNames;

        /// <summary>
        /// Controls whose technology element is not a DXTechnologyElement are ignored entirely: no
        /// form activation, no focus and no write.
        /// </summary>
        public static void SetPropertyValue(UITestControl uiTestControl, string propertyName, object propertyValue)
        {
            UITechnologyElement technologyElement = uiTestControl.GetProperty(UITestControl.PropertyNames.UITechnologyElement) as UITechnologyElement;
            // An empty remote Name is the only case in which the element is asked whether it must
            // be found again. Controls that have a name are never re-found here.
            if (technologyElement is DXTechnologyElement &&
                String.IsNullOrEmpty(IpcConnectionHelper.GetRemoteObject(technologyElement.WindowHandle).GetPropertyFast(technologyElement.WindowHandle, UITestControl.PropertyNames.Name)))
            {
                if ((technologyElement as DXTechnologyElement).NeedToBeFoundAgain())
                    uiTestControl.Find();
            }
            // Read again so that the type checks below use the element produced by any Find() call
            // above.
            technologyElement = uiTestControl.GetProperty(UITestControl.PropertyNames.UITechnologyElement) as UITechnologyElement;

            if (technologyElement is DXTechnologyElement)
            {
                // The form is activated before every path, including the ValueTypeName path that
                // returns early.
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).RunMethod(uiTestControl.WindowHandle, "FindForm().Activate()", true);

                // ValueTypeName only records the type for the next ValueAsString write on this
                // handle. It returns before focusing and before PostValueIfNecessary.
                if (propertyName == "ValueTypeName")
                {
                    SaveValueTypeName(uiTestControl, CodedUIUtils.ConvertToString(propertyValue));
                    return;
                }

                // Runs before the provider, so the edit goes to a focused control unless the
                // property is in the exempt list.
                SetFocusIfNecessary(uiTestControl, propertyName);

                // Each element goes to the first type test it passes. When adding a type, place it
                // before any broader type it also matches, or that broader provider will handle
                // it.
                if (technologyElement is TextEditTechnologyElement)
                {
                    // The popup provider gets the first chance at every popup editor. When it
                    // reports that it handled the property, the method returns and skips
                    // PostValueIfNecessary.
                    if (technologyElement is PopupBaseEditTechnologyElement && PopupBaseEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue))
                        return;

                    if (technologyElement is DateEditTechnologyElement)
                        DateEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is MemoExEditTechnologyElement)
                        MemoExEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is TimeEditTechnologyElement)
                        TimeEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is FontEditTechnologyElement)
                        FontEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is LookUpEditBaseTechnologyElement)
                        LookUpEditBasePropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is ColorEditTechnologyElement)
                        ColorEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is MRUEditTechnologyElement)
                        MRUEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is CheckedComboBoxEditTechnologyElement)
                        CheckedComboBoxEditPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as CheckedComboBoxEditTechnologyElement, propertyName, propertyValue);
                    else if (technologyElement is ImageComboBoxEditTechnologyElement)
                        ImageComboBoxEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is ComboBoxEditTechnologyElement)
                        ComboBoxEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is CalcEditTechnologyElement)
                        CalcEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else if (technologyElement is SpinEditTechnologyElement)
                        SpinEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    else
                        TextEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                }
                else if (technologyElement is CheckEditTechnologyElement)
                    CheckEditPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is GridControlTechnologyElement)
                    GridControlPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is GridControlElementTechnologyElement)
                    GridControlElementPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as GridControlElementTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is PivotGridElementBaseTechnologyElement)
                    PivotGridElementPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as PivotGridElementBaseTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is PivotCustomizationListBoxItemTechnologyElement)
                    PivotCustomizationListBoxItemPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as PivotCustomizationListBoxItemTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is BaseListBoxControlTechnologyElement)
                {
                    // The checked variant is tested first so that it reaches its own provider
                    // rather than the general list box provider.
                    if (technologyElement is CheckedListBoxControlTechnologyElement)
                        CheckedListBoxControlPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as CheckedListBoxControlTechnologyElement, propertyName, propertyValue);
                    else
                        BaseListBoxControlPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as BaseListBoxControlTechnologyElement, propertyName, propertyValue);
                }
                else if (technologyElement is BaseListBoxControlItemTechnologyElement)
                {
                    // Only checked list box items have a setter here. Other list box items are not
                    // written, but PostValueIfNecessary still runs for them.
                    if (technologyElement is CheckedListBoxControlItemTechnologyElement)
                        CheckedListBoxItemPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                }
                else if (technologyElement is RangeTrackBarControlTechnologyElement)
                    RangeTrackBarControlPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is XtraScrollableControlTechnologyElement)
                    ScrollableControlPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is FilterControlTechnologyElement)
                    FilterControlPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is XtraScrollableControlScrollBarTechnologyElement)
                    XtraScrollableControlScrollBarPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is BarItemLinkTechnologyElement)
                    BarItemLinkPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as BarItemLinkTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is CustomLinksControlTechnologyElement)
                    CustomLinksControlPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is RibbonItemTechnologyElement)
                    RibbonItemPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as RibbonItemTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is FloatingBarControlFormTechnologyElement)
                    FloatingBarControlFormPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is DockPanelTechnologyElement)
                    DockPanelPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as DockPanelTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is DockPanelButtonTechnologyElement)
                    DockPanelButtonPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as DockPanelButtonTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is MdiClientElementBaseTechnologyElement)
                    MdiClientElementPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as MdiClientElementBaseTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is BaseFormTechnologyElement)
                    BaseFormPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as BaseFormTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is FormElementTechnologyElement)
                    FormElementPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as FormElementTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is PrintViewControlTechnologyElement)
                    PrintViewControlPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as PrintViewControlTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is VerticalGridElementBaseTechnologyElement)
                    VerticalGridElementPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as VerticalGridElementBaseTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is VerticalGridTechnologyElement)
                    VerticalGridPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is TreeListElementBaseTechnologyElement)
                    TreeListElementPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as TreeListElementBaseTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is TreeListCustomizationListBoxItemTechnologyElement)
                    TreeListCustomizationFormItemPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as TreeListCustomizationListBoxItemTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is TreeListTechnologyElement)
                    TreeListPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as TreeListTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is DocumentContainerButtonTechnologyElement)
                    DocumentContainerButtonPropertyProvider.SetPropertyValue(uiTestControl, technologyElement as DocumentContainerButtonTechnologyElement, propertyName, propertyValue);
                else if (technologyElement is ProgressBarControlTechnologyElement)
                    ProgressBarControlPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is FloatingScrollBarTechnologyElement)
                    FloatingScrollBarPropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                else if (technologyElement is TokenEditTechnologyElement)
                    IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).SetProperty(uiTestControl.WindowHandle, "EditValue", CodedUIUtils.ConvertToString(propertyValue));
                else
                {
                    // Unrecognised DX elements use the generic provider.
                    BasePropertyProvider.SetPropertyValue(uiTestControl, propertyName, propertyValue);
                    // A scroll bar belonging to a vertical grid also needs the grid's own scroll
                    // state synchronised after the generic write.
                    if ((technologyElement is ScrollBarBaseTechnologyElement) && (technologyElement as ScrollBarBaseTechnologyElement).Parent is VerticalGridTechnologyElement)
                    {
                        IntPtr verticalGridHandle = (technologyElement as ScrollBarBaseTechnologyElement).Parent.WindowHandle;
                        // propertyValue must be a string that converts to an int here. An element
                        // whose name contains "Vert" updates the vertical bar, and any other
                        // updates the horizontal bar.
                        IpcConnectionHelper.GetRemoteObject(verticalGridHandle).VerticalGridMethods.UpdateScrollBars(verticalGridHandle, CodedUIUtils.ConvertFromString<int>((string)propertyValue), technologyElement.Name.Contains("Vert") ? true : false);
                    }
                }

                // Runs after the provider, so the value the provider has just written into an
                // in-place editor is committed to its container.
                PostValueIfNecessary(technologyElement as DXTechnologyElement);
            }
        }

        /// <summary>
        /// Chooses the posting routine by the element's parent. Elements that are themselves parts
        /// of the container, such as grid elements, vertical grid cells or tree list elements, are
        /// excluded, so only editors hosted inside the container are posted. Elements with any
        /// other parent post nothing.
        /// </summary>
        static void PostValueIfNecessary(DXTechnologyElement technologyElement) {
            if(technologyElement.Parent is GridControlTechnologyElement && !(technologyElement is GridControlElementTechnologyElement))
                IfElementIsGridControlActiveEditorPostValue(technologyElement);
            else if(technologyElement.Parent is VerticalGridTechnologyElement && !(technologyElement is VerticalGridCellTechnologyElement))
                IfElementIsVerticalGridControlActiveEditorPostValue(technologyElement);
            else if(technologyElement.Parent is TreeListElementBaseTechnologyElement || technologyElement.Parent is TreeListTechnologyElement) {
                // A tree list element whose parent is the tree list is part of the tree itself
                // rather than a hosted editor, so it is skipped.
                if(!(technologyElement is TreeListElementBaseTechnologyElement))
                    IfElementIsTreeListActiveEditorPostValue(technologyElement);
            }
        }
        /// <summary>
        /// Posts only when this element is the grid's current active editor. The view is identified
        /// by the text between the markers in the element name.
        /// </summary>
        protected static void IfElementIsGridControlActiveEditorPostValue(DXTechnologyElement technologyElement)
        {
            // For example, a name such as "[View]main[Row]3" gives the view info "main". Without
            // both markers, nothing is posted.
            if (technologyElement.Name.Contains("[View]") && technologyElement.Name.Contains("[Row]"))
            {
                string viewInfo = Utilities.GetStringBetweenTwoSubstrings(technologyElement.Name, "[View]", "[Row]");
                IntPtr activeEditorHandle = IpcConnectionHelper.GetRemoteObject(technologyElement.Parent.WindowHandle).GridMethods.GetGridActiveEditorHandle(technologyElement.Parent.WindowHandle, viewInfo);
                // Comparing window handles ensures that an editor which is no longer active does
                // not trigger a post.
                if (activeEditorHandle == technologyElement.WindowHandle)
                    GridControlElementPropertyProvider.PostActiveEditorValue(technologyElement.Parent.WindowHandle, viewInfo);
            }
        }

        /// <summary>
        /// Asks the vertical grid for its active editor handle and posts only when it matches this
        /// element.
        /// </summary>
        protected static void IfElementIsVerticalGridControlActiveEditorPostValue(DXTechnologyElement technologyElement)
        {
            IntPtr activeEditorHandle = IpcConnectionHelper.GetRemoteObject(technologyElement.Parent.WindowHandle).VerticalGridMethods.GetVerticalGridActiveEditorHandle(technologyElement.Parent.WindowHandle);
            if (activeEditorHandle == technologyElement.WindowHandle)
                IpcConnectionHelper.GetRemoteObject(technologyElement.Parent.WindowHandle).VerticalGridMethods.PostEditorValue(technologyElement.Parent.WindowHandle);
        }

        /// <summary>
        /// Uses the same handle comparison as the vertical grid case, then runs PostEditor() on the
        /// tree list through the remote method runner.
        /// </summary>
        protected static void IfElementIsTreeListActiveEditorPostValue(DXTechnologyElement technologyElement)
        {
            IntPtr activeEditorHandle = IpcConnectionHelper.GetRemoteObject(technologyElement.Parent.WindowHandle).TreeListMethods.GetActiveEditorHandle(technologyElement.Parent.WindowHandle);
            if (activeEditorHandle == technologyElement.WindowHandle)
                IpcConnectionHelper.GetRemoteObject(technologyElement.Parent.WindowHandle).RunMethod(technologyElement.Parent.WindowHandle, "PostEditor()", true);
        }

        /// <summary>
        /// Focus is moved remotely for every property except the names in
        /// PropertiesNotLeadingToFocus, which comes from the lazily built list below.
        /// </summary>
        protected static void SetFocusIfNecessary(UITestControl uiTestControl, string propertyName)
        {
            if (!PropertiesNotLeadingToFocus.Contains(propertyName))
                IpcConnectionHelper.GetRemoteObject(uiTestControl.WindowHandle).RunMethod(uiTestControl.WindowHandle, "Focus()", true);
        }

        /// <summary>
        /// Lists the five properties that must not move focus. The list is built once on first
        /// access and reused by later calls.
        /// </summary>
        protected static List<string> PropertiesNotLeadingToFocus
        {
            get
            {
                if (propertiesNotLeadingToFocus == null)
                {
                    propertiesNotLeadingToFocus = new List<string>();
                    propertiesNotLeadingToFocus.AddRange(new string[] { "CloseActiveEditor", "PerformClick", "PerformDblClick", "OpenCustomFilterWindow", "ActiveEditorValue"});
                }
                return propertiesNotLeadingToFocus;
            }
        }
        /// <summary>
        /// Lazily creates the per-handle store. Callers use this property rather than the field,
        /// which may still be null.
        /// </summary>
        protected static Dictionary<IntPtr, string> SavedValueTypeNames
        {
            get
            {
                if (savedValueTypeNames == null)
                    savedValueTypeNames = new Dictionary<IntPtr, string>();
                return savedValueTypeNames;
            }
        }
        /// <summary>
        /// Removing any existing entry before adding keeps one entry per handle. A second
        /// ValueTypeName write therefore replaces the first instead of throwing on a duplicate key.
        /// </summary>
        protected static void SaveValueTypeName(UITestControl uiTestControl, string valueTypeName)
        {
            if (SavedValueTypeNames.ContainsKey(uiTestControl.WindowHandle))
                SavedValueTypeNames.Remove(uiTestControl.WindowHandle);
            SavedValueTypeNames.Add(uiTestControl.WindowHandle, valueTypeName);
        }

        /// <summary>
        /// Read-once: the saved name is removed as it is returned, so only the next ValueAsString
        /// write on this handle uses it. Null is returned when nothing was saved.
        /// </summary>
        public static string GetValueTypeName(UITestControl uiTestControl)
        {
            string valueTypeName = null;
            if (SavedValueTypeNames.ContainsKey(uiTestControl.WindowHandle))
            {
                valueTypeName = SavedValueTypeNames[uiTestControl.WindowHandle];
                SavedValueTypeNames.Remove(uiTestControl.WindowHandle);
            }
            return valueTypeName;
        }
    }
}
