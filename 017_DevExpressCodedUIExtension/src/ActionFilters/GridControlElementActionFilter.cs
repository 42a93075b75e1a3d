/*
 * Rewrites mouse and drag actions recorded on grid elements into set-value actions that hold the
 * grid state after the action. That state is read from the running application through the remote
 * object reached by the element's window handle. ProcessRule sends elements inside a lookup-edit
 * popup to the lookup filter, and otherwise picks a filter by element kind. A filter usually pops
 * the raw action and, when the remote query succeeds, pushes a SetValueAction whose Comment names
 * the string format. Cell clicks are tagged with the focused value, which LostFocusFilter, run on
 * a later action, compares against to insert value actions below that later action.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Diagnostics;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using DevExpress.Utils.CodedUISupport;
using System.Collections.Generic;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class GridControlElementActionFilter {
        /// <summary>
        /// Set by ColumnFilterButtonFilter when it removes a filter-button mouse action, so that
        /// action stays reachable after it leaves the stack.
        /// </summary>
        public static UITestAction LastColumnFilterButtonAction = null;

        /// <summary>Adaptes the Drag action of a GridControl element by assigning it to a SetValueAction.</summary>
        /// <param name="actionStack"></param>
        public static void ProcessRule(IUITestActionStack actionStack) {
            GridControlElementTechnologyElement el = actionStack.Peek().UIElement as GridControlElementTechnologyElement;
            // A grid inside a lookup-edit popup is recorded through its owning lookup edit, so no
            // grid-specific handling runs afterwards.
            var lookUpEditPopupElementLookUpEditElement = LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(el.DXParent);
            if (lookUpEditPopupElementLookUpEditElement != null) {
                LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, lookUpEditPopupElementLookUpEditElement);
                return;
            }
            // Element kinds not listed here leave the action as recorded, and Row does too because
            // RowClickFilter is empty.
            switch(el.ElementType) {
                case GridControlElements.BandedColumn:
                case GridControlElements.BandedColumnContainer:
                    BandedColumnDraggingFilter(actionStack);
                    break;
                case GridControlElements.Column:
                case GridControlElements.ColumnContainer:
                    ColumnDraggingFilter(actionStack);
                    break;
                case GridControlElements.Cell:
                    CellClickFilter(actionStack);
                    break;
                case GridControlElements.Row:
                    RowClickFilter(actionStack);
                    break;
                case GridControlElements.ColumnEdge:
                    ColumnEdgeDragFilter(actionStack);
                    break;
                case GridControlElements.FilterButton:
                case GridControlElements.QueryCustomizationFormFilterButton:
                    ColumnFilterButtonFilter(actionStack);
                    break;
                case GridControlElements.Band:
                    BandDraggingFilter(actionStack);
                    break;
                case GridControlElements.BandEdge:
                    BandEdgeDragFilter(actionStack);
                    break;
            }
        }

        /// <summary>
        /// Button-down and button-up mouse actions stay on the stack. A right click is redirected
        /// to the button's parent. Any other mouse action is stored in LastColumnFilterButtonAction
        /// and popped, and any non-mouse action is popped without being stored.
        /// </summary>
        public static void ColumnFilterButtonFilter(IUITestActionStack actionStack) {
            if(actionStack.Peek() is MouseAction) {
                MouseAction ma = actionStack.Peek() as MouseAction;
                if(ma.ActionType == MouseActionType.ButtonDown || ma.ActionType == MouseActionType.ButtonUp) {
                    return;
                }
                if(ma.MouseButton == MouseButtons.Right && ma.ActionType == MouseActionType.Click) {
                    ma.UIElement = (ma.UIElement as DXTechnologyElement).Parent;
                }
                else {
                    LastColumnFilterButtonAction = ma;
                    actionStack.Pop();
                }
            }
            else {
                actionStack.Pop();
            }
        }
        /// <summary>
        /// Replaces a column drag with the column's final position. The drag is popped first, so it
        /// is lost even when the element is gone or the remote query returns false. Example:
        /// visible index 2 and group index 0 give "[VisibleIndex]2[GroupIndex]0".
        /// </summary>
        public static void ColumnDraggingFilter(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            if(action is DragDropAction || action is DragAction) {
                actionStack.Pop();
                if(!Utilities.IsElementAlive(action.UIElement))
                    return;
                string sourceColumnName = (action.UIElement as GridControlElementTechnologyElement).ColumnName;
                string sourceViewName = (action.UIElement as GridControlElementTechnologyElement).ViewName;
                int visindex, groupindex;
                // The position comes back through out parameters, and only a true result leads to
                // a pushed set-value action.
                if(IpcConnectionHelper.GetRemoteObject(action.UIElement.WindowHandle).GridMethods.GetGridViewColumnPosition(action.UIElement.WindowHandle, sourceColumnName, sourceViewName, out visindex, out groupindex)) {
                    string coords = "[VisibleIndex]" + visindex + "[GroupIndex]" + groupindex;
                    SetValueAction setCoords = new SetValueAction(action.UIElement, coords);
                    setCoords.Comment = "ColumnPositionAsString";
                    actionStack.Push(setCoords);
                }
            }
        }
        /// <summary>
        /// Works like ColumnDraggingFilter for banded views, but also encodes the owning band name
        /// and the value returned in band under [RowIndex]. Example: band "B1", band 0, visible
        /// index 3, group 1 give "[BandName]B1[RowIndex]0[VisibleIndex]3[GroupIndex]1".
        /// </summary>
        public static void BandedColumnDraggingFilter(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            if(action is DragDropAction || action is DragAction) {
                actionStack.Pop();
                GridControlElementTechnologyElement gridControlElement = action.UIElement as GridControlElementTechnologyElement;
                if(!Utilities.IsElementAlive(gridControlElement))
                    return;
                int visIndex, group, band;
                string parentBandName;
                if(IpcConnectionHelper.GetRemoteObject(action.UIElement.WindowHandle).GridMethods.GetAdvBandedGridViewColumnPosition(action.UIElement.WindowHandle, gridControlElement.ColumnName, gridControlElement.ViewName, out parentBandName, out band, out visIndex, out group, false)) {
                    string coords = "[BandName]" + parentBandName + "[RowIndex]" + band + "[VisibleIndex]" + visIndex + "[GroupIndex]" + group;
                    SetValueAction setCoords = new SetValueAction(action.UIElement, coords);
                    setCoords.Comment = "ColumnPositionAsString";
                    actionStack.Push(setCoords);
                }
            }
        }
        /// <summary>
        /// Records a dragged band as its parent band name and its visible index, set on the band
        /// element itself. The element's ColumnName is used as the band name. GetBandPosition takes
        /// the view name before that name, the reverse of the argument order in
        /// GetGridViewColumnPosition.
        /// </summary>
        public static void BandDraggingFilter(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            if(action is DragDropAction || action is DragAction) {
                actionStack.Pop();
                GridControlElementTechnologyElement gridControlElement = action.UIElement as GridControlElementTechnologyElement;
                if(!Utilities.IsElementAlive(action.UIElement))
                    return;
                int band = (action.UIElement as GridControlElementTechnologyElement).RowHandle;
                string parentBandName;
                int visIndex;
                if(IpcConnectionHelper.GetRemoteObject(action.UIElement.WindowHandle).GridMethods.GetBandPosition(action.UIElement.WindowHandle, gridControlElement.ViewName, gridControlElement.ColumnName, out parentBandName, out visIndex)) {
                    string coords = "[ParentBand]" + parentBandName + "[VisibleIndex]" + visIndex;
                    SetValueAction setCoords = new SetValueAction(gridControlElement, coords);
                    setCoords.Comment = "BandPositionAsString";
                    actionStack.Push(setCoords);
                }
            }
        }
        /// <summary>
        /// Records a band resize as the band's width after the drag, set on the parent of the band
        /// element. Example: view "V", band "B" and width 120 give "[View]V[BandName]B[Width]120".
        /// </summary>
        public static void BandEdgeDragFilter(IUITestActionStack actionStack) {
            UITestAction action = actionStack.Peek();
            if(action is DragDropAction || action is DragAction) {
                actionStack.Pop();
                if(!Utilities.IsElementAlive(action.UIElement))
                    return;
                string sourceColumnName = (action.UIElement as GridControlElementTechnologyElement).ColumnName;
                string sourceViewName = (action.UIElement as GridControlElementTechnologyElement).ViewName;
                int sourceRowhandle = (action.UIElement as GridControlElementTechnologyElement).RowHandle;
                int width = IpcConnectionHelper.GetRemoteObject(action.UIElement.WindowHandle).GridMethods.GetBandWidth(action.UIElement.WindowHandle, sourceViewName, sourceColumnName);
                string newBandWidth = "[View]" + sourceViewName + "[BandName]" + sourceColumnName + "[Width]" + width;
                SetValueAction setWidth = new SetValueAction((action.UIElement as GridControlElementTechnologyElement).Parent, newBandWidth);
                setWidth.Comment = "BandWidthAsString";
                actionStack.Push(setWidth);
            }
        }
        /// <summary>
        /// Row actions are left on the stack exactly as recorded.
        /// </summary>
        public static void RowClickFilter(IUITestActionStack actionStack) {
        }

        /// <summary>
        /// Only a left click on a cell starts the focus tracking that LostFocusFilter finishes on a
        /// later action.
        /// </summary>
        public static void CellClickFilter(IUITestActionStack actionStack) {
            UITestAction lastAction = actionStack.Peek();
            if(ActionIdentifier.IsMouseLeftClick(lastAction))
                RememberActiveEditorValue(actionStack, lastAction);
        }

        /// <summary>
        /// Tags the click and, when the clicked cell now holds an in-place editor, stores the
        /// cell's focused value and the editor's window handle in the action's tags. The editor
        /// counts only if a hit test at its position, taken relative to the grid window, finds a
        /// cell with the same row handle, column and view as the clicked cell. Example: an editor
        /// at (310, 220) in a grid at (300, 200) is tested at (10, 20).
        /// </summary>
        public static void RememberActiveEditorValue(IUITestActionStack actionStack, UITestAction lastAction) {
            lastAction.Tags.Add("DelayedCellClick", null); //#b244032

            GridControlElementTechnologyElement gridControlElement = lastAction.UIElement as GridControlElementTechnologyElement;
            // Waits briefly so the editor opened by the click can exist before its handle is
            // requested.
            Utilities.WaitForApplication(20);
            IntPtr activeEditorHandle = IpcConnectionHelper.GetRemoteObject(gridControlElement.WindowHandle).GridMethods.GetGridActiveEditorHandle(gridControlElement.WindowHandle, gridControlElement.ViewName);
            int activeEditorX, activeEditorY, left, top, width, height;
            string columnName, viewName;
            int rowHandle;
            // width and height are written by both bounds calls and are not used afterwards; only
            // the two positions feed the hit test.
            if(activeEditorHandle != IntPtr.Zero && Utilities.GetWindowBounds(activeEditorHandle, out activeEditorX, out activeEditorY, out width, out height) &&
                    Utilities.GetWindowBounds(gridControlElement.WindowHandle, out left, out top, out width, out height) && IpcConnectionHelper.GetRemoteObject(gridControlElement.WindowHandle).GridMethods.GetGridElementFromPoint(gridControlElement.WindowHandle, activeEditorX - left, activeEditorY - top, out rowHandle, out columnName, out viewName) == GridControlElements.Cell && rowHandle == gridControlElement.RowHandle && columnName == gridControlElement.ColumnName && viewName == gridControlElement.ViewName) {
                var cellFocusedCellValue = IpcConnectionHelper.GetRemoteObject(gridControlElement.WindowHandle).GridMethods.HandleViewViaReflection(gridControlElement.WindowHandle, gridControlElement.ViewName, "FocusedValue", null, null, false);
                // Peek still returns lastAction here, because nothing has been pushed or popped
                // since CellClickFilter peeked it.
                actionStack.Peek().Tags.Add("FocusedCellValue", cellFocusedCellValue);
                actionStack.Peek().Tags.Add("FocusedCellEditorHandle", activeEditorHandle);
                Trace.WriteLine("FocusedCellValue added");
            }
        }
        
        /// <summary>
        /// Runs for the newest action and checks the action below it. If that earlier action
        /// carries a FocusedCellValue tag, this decides whether the cell's edit has ended and
        /// inserts value actions below the newest action. Drags and button-down actions return
        /// early, so only completed actions trigger the check.
        /// </summary>
        public static void LostFocusFilter(IUITestActionStack actionStack) {
            if(ActionIdentifier.IsMouseDragOrButtonDown(actionStack.Peek()))
                return;

            Utilities.WaitForApplication(20);

            UITestAction prevAction = actionStack.Peek(1);
            if(!Utilities.IsElementAlive(prevAction.UIElement))
                return;
            UITestAction lastAction = actionStack.Peek();
            if(prevAction.Tags.ContainsKey("FocusedCellValue")) {
                // A match of the editor's handle on the new element or on any DX ancestor means
                // the user is still inside the same editor.
                if(!HasElementAncestorWithHandle(lastAction.UIElement, (IntPtr)prevAction.Tags["FocusedCellEditorHandle"])) { //b283019
                    GridControlElementTechnologyElement prevActionCell = prevAction.UIElement as GridControlElementTechnologyElement;
                    GridElementInfo gridFocus = IpcConnectionHelper.GetRemoteObject(prevActionCell.WindowHandle).GridMethods.GetGridFocus(prevActionCell.WindowHandle, prevActionCell.ViewName);
                    // Focus has moved to another column or row, so the committed value is read
                    // from the grid cell.
                    if(gridFocus.ColumnName != prevActionCell.ColumnName || gridFocus.RowHandle != prevActionCell.RowHandle) {
                        InsertSetCellValueActionIfNecessary(actionStack, lastAction, prevAction, prevActionCell);
                        return ;
                    }
                    IntPtr activeEditorHandle = IpcConnectionHelper.GetRemoteObject(prevActionCell.WindowHandle).GridMethods.GetGridActiveEditorHandle(prevActionCell.WindowHandle, prevActionCell.ViewName);
                    // The cell still has focus but no editor is open, so the value is also read
                    // from the grid cell.
                    if(activeEditorHandle == IntPtr.Zero) {
                        InsertSetCellValueActionIfNecessary(actionStack, lastAction, prevAction, prevActionCell);
                        return ;
                    }
                    //Here, we have a non-zero active editor handle and we know user have changed active editor, so we can safely assume
                    //that we have to add SetValueAction on active editor
                    InsertSetActiveEditorValueActionIfNecessary(actionStack, lastAction, prevAction, prevActionCell, activeEditorHandle);
                    return;
                } else {
                    prevAction.Tags.Remove("FocusedCellValue"); //don't insert SetValueAction for same control
                }
            }
        }

        /// <summary>
        /// Pushes nothing unless the value was read and its string differs from the one stored at
        /// click time. In that case the newest action is popped and the ValueTypeName action, when
        /// a type name exists, is pushed. The ValueAsString action follows, and then the newest
        /// action goes back on top. The lastAction argument is replaced by the popped action.
        /// </summary>
        protected static void InsertSetCellValueActionIfNecessary(IUITestActionStack actionStack, UITestAction lastAction, UITestAction prevAction, GridControlElementTechnologyElement prevActionCell) {
            ValueStruct value = IpcConnectionHelper.GetRemoteObject(prevAction.UIElement.WindowHandle).GridMethods.GetGridElementValue(prevAction.UIElement.WindowHandle, prevActionCell.RowHandle, prevActionCell.ColumnName, prevActionCell.ViewName, GridControlElements.Cell);
            if(value.WasValueRead && value.ValueAsString != (string)prevAction.Tags["FocusedCellValue"]) {
                lastAction = actionStack.Pop();
                if(value.ValueTypeName != null) { 
                    SetValueAction setValueTypeAction = new SetValueAction(prevActionCell, value.ValueTypeName);
                    setValueTypeAction.Comment = "ValueTypeName";
                    actionStack.Push(setValueTypeAction);
                }
                SetValueAction setValueAction = new SetValueAction(prevActionCell, value.ValueAsString);
                setValueAction.Comment = "ValueAsString";
                actionStack.Push(setValueAction);
                actionStack.Push(lastAction);
            }
        }
        /// <summary>
        /// Does the same insertion as InsertSetCellValueActionIfNecessary, but reads the open
        /// editor's EditValue through the editor's own remote object. A type-name action is added
        /// only when the value's type is not System.String; for example, a DateTime value adds
        /// "System.DateTime" before the ActiveEditorValue action.
        /// </summary>
        protected static void InsertSetActiveEditorValueActionIfNecessary(IUITestActionStack actionStack, UITestAction lastAction, UITestAction prevAction, GridControlElementTechnologyElement prevActionCell, IntPtr activeEditorHandle) {
            string activeEditorValue = IpcConnectionHelper.GetRemoteObject(activeEditorHandle).GetProperty(activeEditorHandle, "EditValue");
            if(activeEditorValue != (string)prevAction.Tags["FocusedCellValue"]) {
                string valueTypeName = IpcConnectionHelper.GetRemoteObject(activeEditorHandle).GetProperty(activeEditorHandle, "EditValue.GetType().FullName");
                lastAction = actionStack.Pop();
                if(valueTypeName != typeof(string).FullName) {
                    SetValueAction setValueTypeAction = new SetValueAction(prevActionCell, valueTypeName);
                    setValueTypeAction.Comment = "ValueTypeName";
                    actionStack.Push(setValueTypeAction);
                }
                SetValueAction setValueAction = new SetValueAction(prevActionCell, activeEditorValue);
                setValueAction.Comment = "ActiveEditorValue";
                actionStack.Push(setValueAction);
                actionStack.Push(lastAction);
            }
        }

        /// <summary>
        /// Starts at the element itself and follows DXParent until the chain reaches something that
        /// is not a DX element, including null. Returns true as soon as a visited element has the
        /// given window handle.
        /// </summary>
        protected static bool HasElementAncestorWithHandle(UITechnologyElement element, IntPtr handle) {
            while(element is DXTechnologyElement) {
                if(element.WindowHandle == handle)
                    return true;
                element = (element as DXTechnologyElement).DXParent as UITechnologyElement;
            }
            return false;
        }

        /// <summary>
        /// Represents a method that records the column's width after its edge is dragged.
        /// </summary>
        /// <param name="actionStack"></param>
        public static void ColumnEdgeDragFilter(IUITestActionStack actionStack) {
            // Only a left-button drag-drop on a column edge is rewritten; any other action stays
            // as recorded.
            if(actionStack.Peek() is DragDropAction && (actionStack.Peek() as DragDropAction).MouseButton == MouseButtons.Left) {
                DragDropAction prevAction = actionStack.Pop() as DragDropAction;
                if(!Utilities.IsElementAlive(prevAction.UIElement))
                    return;
                string sourceColumnName = (prevAction.UIElement as GridControlElementTechnologyElement).ColumnName;
                string sourceViewName = (prevAction.UIElement as GridControlElementTechnologyElement).ViewName;

                int width = IpcConnectionHelper.GetRemoteObject(prevAction.UIElement.WindowHandle).GridMethods.GetColumnWidth(prevAction.UIElement.WindowHandle, sourceColumnName, sourceViewName);
                // A negative width is treated as no result, and the original drag is pushed back.
                // Example: view "V", column "Price" and width 80 give
                // "[View]V[Column]Price[Width]80", set on the parent grid control.
                if(width >= 0) {
                    string newColumnWith = "[View]" + sourceViewName + "[Column]" + sourceColumnName + "[Width]" + width.ToString();
                    SetValueAction setValueAction = new SetValueAction((prevAction.UIElement as DXTechnologyElement).Parent as GridControlTechnologyElement, newColumnWith);
                    setValueAction.Comment = "ColumnWidthAsString";
                    actionStack.Push(setValueAction);
                } else {
                    actionStack.Push(prevAction);
                }
            }
        }
    }
}
