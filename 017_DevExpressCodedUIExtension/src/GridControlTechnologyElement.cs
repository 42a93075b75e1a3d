/*
 * Exposes a DevExpress grid as a table and resolves its inner parts, such as cells, rows, headers,
 * panels, the customization form and the active editor, as child elements. A part is addressed by
 * a Name built from bracketed tags, which GetRowColumnFromString splits into row number, column
 * and view name. A ClassName then selects the GridControlElements kind, and GetChildren uses both
 * to create a GridControlElementTechnologyElement. Anything that needs the live grid goes through
 * the IPC remote object for the grid's window handle: view type, customization form, active
 * editor, and the element under a point. When nothing is resolved, GetChildren falls back to the
 * base class search.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITesting;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
using System.Runtime.InteropServices;

namespace DevExpress.CodedUIExtension {
    [ComVisible(true)]
    public class GridControlTechnologyElement : DXTechnologyElement {
        
        public GridControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle)
        {}

        public override string ControlTypeName {
            get { return TestControlsHelper.DXControlTypes.Table; }
        }

        /// <summary>
        /// string properties are: [View][ViewName][Row][RowNumber][Column][ColumnName][BandName][BandName][Index][Index]
        /// class properties are: GridControlCell, GridControlRow, GridControlColumnHeader, GridControlGroupPanel
        /// GridControlGroupRow, GridControlRowGroupButton, GridControlRowIndicator, GridControlGroupPanelColumn
        /// GridControlFilterPanel, GridControlFilterPanelCustomizeButton, GridControlFilterPanelActiveButton
        /// GridControlColumnEdge, GridControlFilterPanelCloseButton, GridControlFilterPanelMRUButton, GridControlFilterPanelText
        /// GridControlFixedLeftDiv, GridControlFixedRightDiv,GridControlColumnFilterButton, GridControlRowFooterCell
        /// GridControlRowFooter, GridControlFooterCell, GridControlFooter, GridControlBand, GridControlBandEdge
        /// </summary>
        public static bool GetRowColumnFromString(string str, out int row, out string column, out string viewName) {
            // All out values get defaults first (row 0, null column and view), so every one of
            // them is assigned even when the method returns false.
            row = 0;
            column = null;
            viewName = null;
            try {
                // A string without a [View] tag is not parsed at all and yields false.
                if (str.Contains("[View]")) {
                    // Row and Column
                    if (str.Contains("[Row]") && str.Contains("[Column]")) {
                        // For a name shaped like "[View]gridView1[Row]3[Column]Name", the view
                        // text is taken between [View] and [Row], the column from [Column] onward
                        // (null end marker), and the row text between [Row] and [Column].
                        viewName = Utilities.GetStringBetweenTwoSubstrings(str, "[View]", "[Row]");
                        column = Utilities.GetStringBetweenTwoSubstrings(str, "[Column]", null);
                        string rowNumber = Utilities.GetStringBetweenTwoSubstrings(str, "[Row]", "[Column]");
                        // Only a row text that parses as an integer returns true. For a row of
                        // "abc", row becomes 0 and control falls to return false, but viewName and
                        // column keep what was extracted.
                        if (int.TryParse(rowNumber, out row))
                            return true;
                    }
                        // Row
                    else if (str.Contains("[Row]")) {
                        viewName = Utilities.GetStringBetweenTwoSubstrings(str, "[View]", "[Row]");
                        string rowNumber = Utilities.GetStringBetweenTwoSubstrings(str, "[Row]", null);
                        if (int.TryParse(rowNumber, out row))
                            return true;
                    }
                        // Column
                    else if (str.Contains("[Column]")) {
                        // A column alone succeeds without any number, and row stays at its default
                        // of 0.
                        viewName = Utilities.GetStringBetweenTwoSubstrings(str, "[View]", "[Column]");
                        column = Utilities.GetStringBetweenTwoSubstrings(str, "[Column]", null);
                        return true;
                    }
                    // Banded Column
                    else if (str.Contains("[BandName]")) {
                        viewName = Utilities.GetStringBetweenTwoSubstrings(str, "[View]", "[BandName]");
                        column = Utilities.GetStringBetweenTwoSubstrings(str, "[BandName]", null);
                        return true;
                    }
                        // Column by index
                    else if (str.Contains("[Index]")) {
                        viewName = Utilities.GetStringBetweenTwoSubstrings(str, "[View]", "[Index]");
                        column = Utilities.GetStringBetweenTwoSubstrings(str, "[Index]", null);
                        return true;
                    }
                    // just view name
                    else {
                        // Only [View] is present, so the view name runs to the end and row and
                        // column keep their defaults.
                        viewName = Utilities.GetStringBetweenTwoSubstrings(str, "[View]", null);
                        return true;
                    }
                }
            } catch {}
            return false;
        }
        /// <summary>
        /// returns the name of given editor (which can be child or child of a child of the element)
        /// </summary>
        public string GetActiveEditorName(DXTechnologyElement activeEditor) {
            // width and height are shared scratch outputs. Only the left and top of the two
            // rectangles are used.
            int editorLeft, editorTop, width, height, thisLeft, thisTop;
            GetBoundingRectangle(out thisLeft, out thisTop, out width, out height);
            activeEditor.GetBoundingRectangle(out editorLeft, out editorTop, out width, out height);
            int row;
            string column, viewName;
            // The editor's offset from the grid's top-left corner serves as a grid-relative point,
            // and the remote grid reports which element lies there, along with its row, column and
            // view.
            GridControlElements element = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetGridElementFromPoint(WindowHandle, editorLeft - thisLeft, editorTop - thisTop, out row, out column, out viewName);
            // Only an editor sitting over a cell gets a name, built from the grid name, the editor
            // class and the same [View]/[Row]/[Column] tags that GetRowColumnFromString looks for.
            // Any other element yields null.
            if (element == GridControlElements.GridControlCell) {
                return Name + activeEditor.ClassName + "[View]" + viewName + "[Row]" + row + "[Column]" + column;
            } else return null;
        }
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> children = new List<UITechnologyElement>();
            int row = 0;
            string column, viewName;
            // When the Name cannot be parsed, nothing is added here and the method ends in the
            // base search below.
            if (GetRowColumnFromString(searchProperties.Name.Value, out row, out column, out viewName)) {
                // first, look for regular elements which are constant and can be found at any time: GridControlCell, GridControlRow, GridControlRowPreview, GridControlColumnHeader, GridControlGroupPanel, GridControlRowIndicator

                switch (searchProperties.ClassName.Value) {
                    case "GridControlCell":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlCell));
                        break;
                    case "GridControlCellButton":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlCellButton));
                        break;
                    case "GridControlGroupRow":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlGroupRow));
                        break;
                    case "GridControlRow":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlRow));
                        break;
                    case "GridControlRowPreview":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlRowPreview));
                        break;
                    case "GridControlColumnHeader":
                        // In a card view a column header request is served as a card caption.
                        // Deciding this needs a remote query for the view type of the parsed view
                        // name.
                        if (IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetViewTypeFromName(WindowHandle, viewName) == GridControlViews.CardView)
                            children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlCardCaption));
                        else
                            children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlColumnHeader));
                        break;
                    case "GridControlGroupPanel":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlGroupPanel));
                        break;
                    case "GridControlRowGroupButton":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlRowGroupButton));
                        break;
                    case "GridControlRowIndicator":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlRowIndicator));
                        break;
                    case "GridControlGroupPanelColumn":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlGroupPanelColumn));
                        break;
                    case "GridControlColumnEdge":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlColumnEdge));
                        break;
                    case "GridControlFilterPanel":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFilterPanel));
                        break;
                    case "GridControlFilterPanelActiveButton":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFilterPanelActiveButton));
                        break;
                    case "GridControlFilterPanelCloseButton":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFilterPanelCloseButton));
                        break;
                    case "GridControlFilterPanelCustomizeButton":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFilterPanelCustomizeButton));
                        break;
                    case "GridControlFilterPanelText":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFilterPanelText));
                        break;
                    case "GridControlFilterPanelMRUButton":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFilterPanelMRUButton));
                        break;
                    case "GridControlFixedLeftDiv":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFixedLeftDiv));
                        break;
                    case "GridControlFixedRightDiv":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFixedRightDiv));
                        break;
                    case "GridControlColumnFilterButton":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlColumnFilterButton));
                        break;
                    case "GridControlRowFooter":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlRowFooter));
                        break;
                    case "GridControlRowFooterCell":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlRowFooterCell));
                        break;
                    case "GridControlFooter":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFooter));
                        break;
                    case "GridControlFooterCell":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlFooterCell));
                        break;
                    case "GridControlBand":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlBand));
                        break;
                    case "GridControlBandEdge":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlBandEdge));
                        break;
                    case "CustomizationForm":
                        // The remote call returns the form's handle or shows the form. A zero
                        // handle triggers exactly one more call, and if that is also zero nothing
                        // is added.
                        IntPtr customizationFormHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetCustomizationFormHandleOrShowIt(WindowHandle, viewName);
                        if (customizationFormHandle == IntPtr.Zero) customizationFormHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).GridMethods.GetCustomizationFormHandleOrShowIt(WindowHandle, viewName);
                        if (customizationFormHandle != IntPtr.Zero) children.Add(UIElementFactory.GetUIElement(customizationFormHandle));
                        break;
                    case "GridControlMasterTabPageHeader":
                        children.Add(new GridControlElementTechnologyElement(this, row, column, viewName, GridControlElements.GridControlMasterTabPageHeader));
                        break;
                }
                // check active editor
                if (children.Count == 0 && searchProperties.Name.Value != null && searchProperties.Name.Value.Contains("[Row]") && searchProperties.Name.Value.Contains("[Column]")) {
                    IntPtr activeEditorHandle = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GridMethods.GetGridActiveEditorHandleOrSetActiveEditor(windowHandleInternal, row, column, viewName);
                    if (activeEditorHandle == IntPtr.Zero) {
                        // After a zero handle the code waits 50 ms and asks once more. If the
                        // second result is also zero, no editor child is added.
                        System.Threading.Thread.Sleep(50);
                        activeEditorHandle = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GridMethods.GetGridActiveEditorHandleOrSetActiveEditor(windowHandleInternal, row, column, viewName);
                    }
                    if (activeEditorHandle != IntPtr.Zero)
                        children.Add(UIElementFactory.GetUIElement(activeEditorHandle));
                }
            }
            // The base class search also covers parse failures and class names the grid does not
            // handle.
            if (children.Count == 0) return base.GetChildren(searchProperties);

            return children.ToArray();
        }

        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            // The screen point is turned into a grid-relative point in place before the remote hit
            // test.
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            int row;
            string column, view;
            GridControlElements element = IpcConnectionHelper.GetRemoteObject(windowHandleInternal).GridMethods.GetGridElementFromPoint(windowHandleInternal, pointX, pointY, out row, out column, out view);
            // When no grid element lies under the point, the grid itself is the hit.
            if (element == GridControlElements.Nothing)
                return this;
            return new GridControlElementTechnologyElement(this, row, column, view, element);
        }
    }
}
