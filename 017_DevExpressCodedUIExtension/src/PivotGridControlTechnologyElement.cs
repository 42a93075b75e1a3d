/*
 * Exposes a pivot grid window to Coded UI test automation, turning screen points and search
 * properties into child elements for cells, field headers, field values, expand buttons and the
 * headers area. Every query goes through the remote object that IpcConnectionHelper returns for
 * WindowHandle, so each property read is a fresh round trip to the process that owns the grid
 * rather than a cached value. Hit-testing first converts screen coordinates to grid-relative ones,
 * then asks the remote side which element lies there and wraps the returned PivotGridElementInfo
 * in the matching element class. RowCount and ColumnCount are also published by name through
 * GetPropertyValue.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using System.Drawing;

namespace DevExpress.CodedUIExtension {
    [System.Runtime.InteropServices.ComVisible(true)]
    public class PivotGridControlTechnologyElement : DXTechnologyElement {
        public PivotGridControlTechnologyElement(IntPtr windowHandle)
            : base(windowHandle) {
        }
        public override string ControlTypeName { get { return TestControlsHelper.DXControlTypes.PivotGrid; } }
        /// <summary>
        /// Builds a name for the in-place editor from the cell under the editor's top-left corner.
        /// The editor's screen bounds are converted to grid-relative coordinates and hit-tested.
        /// For example, a grid named "pivotGrid1" with editor class "TextEdit" over row 2, column 3
        /// gives "pivotGrid1TextEdit[Row]2[Column]3". If that corner is not on a cell, the result
        /// is null.
        /// </summary>
        public string GetActiveEditorName(DXTechnologyElement activeEditor) {
            int x, y, width, height;
            activeEditor.GetBoundingRectangle(out x, out y, out width, out height);
            // The remote hit-test works in grid-relative coordinates, so the screen point must be
            // converted before the call; skipping this would hit-test the wrong place.
            GetRelativePointFromScreenPoint(ref x, ref y);
            PivotGridElementInfo pgElement = IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.GetPivotGridElementFromPoint(WindowHandle, x, y);
            if(pgElement.ElementType == PivotGridElements.Cell)
                return Name + activeEditor.ClassName + "[Row]" + pgElement.RowIndex + "[Column]" + pgElement.ColumnIndex;
            return null;
        }
        /// <summary>
        /// Any element type without a case here, including points on empty space, falls back to the
        /// grid itself, so this method does not return null.
        /// </summary>
        public override IUITechnologyElement GetChildFromPoint(int pointX, int pointY) {
            GetRelativePointFromScreenPoint(ref pointX, ref pointY);
            PivotGridElementInfo pgElement = IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.GetPivotGridElementFromPoint(WindowHandle, pointX, pointY);
            switch(pgElement.ElementType) {
                case PivotGridElements.Cell:
                    return new PivotCellTechnologyElement(this, pgElement);
                case PivotGridElements.FieldHeader:
                    return new PivotFieldHeaderTechnologyElement(this, pgElement);
                case PivotGridElements.FieldHeaderFilterButton:
                    return new PivotFieldHeaderFilterButtonTechnologyElement(this, pgElement);
                case PivotGridElements.FieldHeaderExpandButton:
                    return new PivotFieldHeaderExpandButtonTechnologyElement(this, pgElement);
                case PivotGridElements.FieldValue:
                    return new PivotFieldValueTechnologyElement(this, pgElement);
                case PivotGridElements.FieldValueExpandButton:
                    return new PivotFieldValueExpandButtonTechnologyElement(this, pgElement);
                case PivotGridElements.FieldValueRightEdge:
                    return new PivotFieldValueRightEdgeTechnologyElement(this, pgElement);
                case PivotGridElements.HeadersArea:
                    return new PivotHeadersAreaTechnologyElement(this, pgElement);
            }
            return this;
        }
        /// <summary>
        /// Named cells, headers, field values and the headers area are built locally from the Name
        /// search property, with no check that such an element exists. The customization form is
        /// different: it is found as its own window and added only when its handle is non-zero.
        /// When nothing is added, including for any unmatched class name, the base search handles
        /// the request.
        /// </summary>
        public override UITechnologyElement[] GetChildren(SearchProperties searchProperties) {
            List<UITechnologyElement> children = new List<UITechnologyElement>();
            string className = searchProperties.ClassName.Value;
            switch(className) {
                case "PivotGridCell":
                    children.Add(new PivotCellTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "PivotGridFieldHeader":
                    children.Add(new PivotFieldHeaderTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "PivotGridFieldValue":
                    children.Add(new PivotFieldValueTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "PivotGridHeadersArea":
                    children.Add(new PivotHeadersAreaTechnologyElement(this, searchProperties.Name.Value));
                    break;
                case "CustomizationForm":
                    IntPtr customizationFormHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.GetCustomizationFormHandle(WindowHandle);
                    if(customizationFormHandle != IntPtr.Zero)
                        children.Add(UIElementFactory.GetUIElement(customizationFormHandle));
                    break;
            }
            return children.Count > 0 ? children.ToArray() : base.GetChildren(searchProperties);
        }
        public int RowCount { 
            // The remote property comes back as a string and is converted to int. ColumnCount
            // passes the same int array, so keep the two calls in step when changing either.
            get { return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "ViewInfo.CellsArea.RowCount", new int[] { 36, 20, 20 })); }
        }
        public int ColumnCount {
            get { return CodedUIUtils.ConvertFromString<int>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "ViewInfo.CellsArea.ColumnCount", new int[] { 36, 20, 20 })); }
        }
        /// <summary>
        /// Returns null when the remote side reports a zero handle, meaning no editor is open;
        /// otherwise the handle is wrapped as a UI element.
        /// </summary>
        public DXTechnologyElement ActiveEditor {
            get {
                IntPtr activeEditorHandle = IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.GetActiveEditorHandle(WindowHandle);
                return activeEditorHandle != IntPtr.Zero ? UIElementFactory.GetUIElement(activeEditorHandle) : null;
            }
        }
        public Point FocusedCellPosition {
            get {
                return CodedUIUtils.ConvertFromString<Point>(IpcConnectionHelper.GetRemoteObject(WindowHandle).GetProperty(WindowHandle, "Cells.FocusedCell"));
            }
            // CloseEditor() is run before the focus moves. The point is sent as a string together
            // with its type's full name, so the remote side can convert it back to a Point.
            set {
                IpcConnectionHelper.GetRemoteObject(WindowHandle).RunMethod(WindowHandle, "CloseEditor()", true);
                IpcConnectionHelper.GetRemoteObject(WindowHandle).SetProperty(WindowHandle, "Cells.FocusedCell", CodedUIUtils.ConvertToString(value), value.GetType().FullName);
            }
        }
        /// <summary>
        /// Builds a cell descriptor from the indices, lets the remote side fill it in through the
        /// ref parameter, then converts the returned CellValue. Note that the column index comes
        /// first and the row index second.
        /// </summary>
        public object GetCellValue(int columnIndex, int rowIndex)
        {
            PivotGridElementInfo elementInfo = new PivotGridElementInfo { ElementType = PivotGridElements.Cell, ColumnIndex = columnIndex, RowIndex = rowIndex };
            IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.UpdatePivotGridElementInfo(WindowHandle, ref elementInfo);
            return CodedUIUtils.GetValue(elementInfo.CellValue);
        }
        /// <summary>
        /// Uses the same remote fill as GetCellValue but returns the formatted DisplayText instead
        /// of converting the raw value.
        /// </summary>
        public string GetCellText(int columnIndex, int rowIndex)
        {
            PivotGridElementInfo elementInfo = new PivotGridElementInfo { ElementType = PivotGridElements.Cell, ColumnIndex = columnIndex, RowIndex = rowIndex };
            IpcConnectionHelper.GetRemoteObject(WindowHandle).PivotGridMethods.UpdatePivotGridElementInfo(WindowHandle, ref elementInfo);
            return elementInfo.DisplayText;
        }
        /// <summary>
        /// Only the two counts are handled here; every other property name goes to the base
        /// element.
        /// </summary>
        public override object GetPropertyValue(string propertyName) {
            switch(propertyName) {
                case "RowCount":
                    return RowCount;
                case "ColumnCount":
                    return ColumnCount;
            }
            return base.GetPropertyValue(propertyName);
        }
    }
}
