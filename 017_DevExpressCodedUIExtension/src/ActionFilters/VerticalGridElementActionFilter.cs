/*
 * Filters recorded actions on DevExpress vertical grid elements and replaces raw mouse input with
 * SetValueActions describing the result. ProcessRule first sends elements inside a lookup popup to
 * the lookup filter, then switches on the element kind. Clicks become focus actions, double-clicks
 * become an Expanded state, and drags of separators and edges become width, height or length
 * values read from the grid after a 100 ms pause. Row drags become a "DraggingDestination" action
 * or a retargeted DragDropAction. Static fields carry state between calls: a left button down on a
 * row stores its visible index and parent row name, and RowDragFilter uses them when the drag
 * ends, so the down action must be filtered before the drag.
 */
using System;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.Utils.CodedUISupport;
using DevExpress.Utils.CodedUISupport;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using System.Drawing;
using DevExpress.CodedUIExtension.Settings;
using DevExpress.CodedUIExtension.ActionFilters;
using System.Runtime.Remoting;
using DevExpress.CodedUIExtension;
using Microsoft.VisualStudio.TestTools.UITesting.WinControls;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class VerticalGridElementActionFilter {
        #region vars
        /// <summary>
        /// Holds the row's visible index captured on left button down and passed to
        /// GetDragRowEffect as the position before the drag; -1 until a row has been pressed.
        /// </summary>
        protected internal static int oldRowVisibleIndex = -1;
        /// <summary>
        /// Holds the parent row name captured with oldRowVisibleIndex and passed with it to
        /// GetDragRowEffect.
        /// </summary>
        protected internal static string oldParentRowName = string.Empty;
        protected internal static int mouseUpX = -1;
        protected internal static int mouseUpy = -1;
        #endregion vars
        /// <summary>
        /// The element comes from the top action, while lastAction decides the kind of input.
        /// Element kinds not listed in the switch leave the stack unchanged.
        /// </summary>
        public static void ProcessRule(IUITestActionStack actionStack, UITestAction lastAction) {
            VerticalGridElementBaseTechnologyElement element = actionStack.Peek().UIElement as VerticalGridElementBaseTechnologyElement;
            LookUpEditBaseTechnologyElement lookUpElement = LookUpEditBasePopupChildrenActionFilter.IfElementLocatedInLookupEditPopupGetLookupEditElement(element.DXParent);
            if(lookUpElement != null) {
                LookUpEditBasePopupChildrenActionFilter.ProcessRule(actionStack, lookUpElement);
                return;
            }
            switch(element.ElementInfo.ElementType) {
                case VerticalGridElements.Cell: {
                        // A drag on a cell is removed; any other cell action goes to the click
                        // filter.
                        if(ActionIdentifier.IsLeftButtonDragOrDragDropAction(lastAction)) {
                            actionStack.Pop();
                        } else
                            CellClickFilter(actionStack);
                        break;
                    }
                case VerticalGridElements.CellText:
                case VerticalGridElements.HeaderCell:
                case VerticalGridElements.HeaderCellImage:
                case VerticalGridElements.Row: {
                        if(ActionIdentifier.IsMouseLeftButtonDown(lastAction)) {
                            // Captured at button down, before any drag moves the row, so
                            // RowDragFilter can compare old and new positions.
                            oldRowVisibleIndex = GetRowByElement(element).VisibleIndex;
                            oldParentRowName = GetRowByElement(element).ParentRow;
                        } else if(ActionIdentifier.IsMouseLeftClick(lastAction)) {
                            SetFocus(actionStack, element);
                        } else if(ActionIdentifier.IsMouseLeftDoubleClickAction(lastAction) || ActionIdentifier.IsMouseRightDoubleClickAction(lastAction)) {
                            RowExpandFilter(actionStack, element);
                        } else if(ActionIdentifier.IsLeftButtonDragOrDragDropAction(lastAction)) {
                            RowDragFilter(actionStack, element);
                        }
                        break;
                    }
                case VerticalGridElements.HeaderSeparator: {
                        if(ActionIdentifier.IsLeftButtonDragOrDragDropAction(lastAction))
                            HeaderSeparatorDragFilter(actionStack, element as VerticalGridHeaderSeparatorTechnologyElement);
                        break;
                    }
                case VerticalGridElements.RecordValueEdge: {
                        if(ActionIdentifier.IsLeftButtonDragOrDragDropAction(lastAction))
                            RecordValueEdgeDragFilter(actionStack, element as VerticalGridRecordValueEdgeTechnologyElement);
                        break;
                    }
                case VerticalGridElements.RowEdge: {
                        if(ActionIdentifier.IsLeftButtonDragOrDragDropAction(lastAction))
                            RowEdgeDragFilter(actionStack, element as VerticalGridRowEdgeTechnologyElement);
                        break;
                    }
                case VerticalGridElements.MultiEditorCellSeparator: {
                        if(ActionIdentifier.IsLeftButtonDragOrDragDropAction(lastAction))
                            MultiEditorCellSeparatorDragFilter(actionStack, element as VerticalGridMultiEditorCellSeparatorTechnologyElement);
                        break;
                    }
                case VerticalGridElements.BandEdge: {
                        if(ActionIdentifier.IsLeftButtonDragOrDragDropAction(lastAction))
                            BandEdgeDragFilter(actionStack, element as VerticalGridBandEdgeTechnologyElement);
                        break;
                    }
                default:
                    return;
            }
        }
        /// <summary>
        /// Only single and double left clicks get a focus action; other cell actions remain as
        /// recorded.
        /// </summary>
        public static void CellClickFilter(IUITestActionStack actionStack) {
            UITestAction peekAction = actionStack.Peek();
            if(ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(peekAction)) {
                SetFocus(actionStack, peekAction.UIElement as VerticalGridCellTechnologyElement);
            }
        }
        /// <summary>
        /// Replaces the double-click with the row's Expanded value read after the pause, so the
        /// resulting state is recorded rather than a toggle.
        /// </summary>
        public static void RowExpandFilter(IUITestActionStack actionStack, VerticalGridElementBaseTechnologyElement element) {
            actionStack.Pop();
            Thread.Sleep(100);
            VerticalGridRowTechnologyElement row = GetRowByElement(element);
            SetValueAction action = new SetValueAction(row, row.Expanded);
            action.Comment = "Expanded";
            actionStack.Push(action);
        }

        /// <summary>
        /// The separator's parent grid receives its RowHeaderWidth as read after the drag.
        /// </summary>
        public static void HeaderSeparatorDragFilter(IUITestActionStack actionStack, VerticalGridHeaderSeparatorTechnologyElement separator) {
            actionStack.Pop();
            Thread.Sleep(100);
            var action = new SetValueAction((separator.DXParent as VerticalGridTechnologyElement), (separator.DXParent as VerticalGridTechnologyElement).RowHeaderWidth);
            action.Comment = "RowHeaderWidth";
            actionStack.Push(action);
        }

        /// <summary>
        /// The record value edge and the band edge both record the grid's RecordWidth.
        /// </summary>
        public static void RecordValueEdgeDragFilter(IUITestActionStack actionStack, VerticalGridRecordValueEdgeTechnologyElement separator) {
            actionStack.Pop();
            Thread.Sleep(100);
            var action = new SetValueAction((separator.DXParent as VerticalGridTechnologyElement), (separator.DXParent as VerticalGridTechnologyElement).RecordWidth);
            action.Comment = "RecordWidth";
            actionStack.Push(action);
        }

        /// <summary>
        /// A row edge belongs to a row, so RowHeight is recorded on that row rather than on the
        /// grid.
        /// </summary>
        public static void RowEdgeDragFilter(IUITestActionStack actionStack, VerticalGridRowEdgeTechnologyElement separator) {
            actionStack.Pop();
            Thread.Sleep(100);
            var action = new SetValueAction((separator.DXParent as VerticalGridRowTechnologyElement), (separator.DXParent as VerticalGridRowTechnologyElement).RowHeight);
            action.Comment = "RowHeight";
            actionStack.Push(action);
        }

        public static void BandEdgeDragFilter(IUITestActionStack actionStack, VerticalGridBandEdgeTechnologyElement separator) {
            actionStack.Pop();
            Thread.Sleep(100);
            var action = new SetValueAction((separator.DXParent as VerticalGridTechnologyElement), (separator.DXParent as VerticalGridTechnologyElement).RecordWidth);
            action.Comment = "RecordWidth";
            actionStack.Push(action);
        }

        /// <summary>
        /// RecordIndex -1 marks the header area. The element info's type is switched to HeaderCell
        /// or Cell, a matching element is built under the grid (the separator's grandparent), and
        /// its row records HeaderCellLengths or CellLengths.
        /// </summary>
        public static void MultiEditorCellSeparatorDragFilter(IUITestActionStack actionStack, VerticalGridMultiEditorCellSeparatorTechnologyElement separatorOrCell) {
            actionStack.Pop();
            Thread.Sleep(100);
            SetValueAction action;
            VerticalGridElementInfo info = separatorOrCell.ElementInfo;
            if(separatorOrCell.ElementInfo.RecordIndex == -1) {
                info.ElementType = VerticalGridElements.HeaderCell;
                VerticalGridHeaderCellTechnologyElement headerCell = new VerticalGridHeaderCellTechnologyElement(separatorOrCell.DXParent.DXParent as VerticalGridTechnologyElement, info);
                action = new SetValueAction((headerCell.DXParent as VerticalGridRowTechnologyElement), (headerCell.DXParent as VerticalGridRowTechnologyElement).HeaderCellLengths);
                action.Comment = "HeaderCellLengths";
            } else {
                info.ElementType = VerticalGridElements.Cell;
                VerticalGridCellTechnologyElement cell = new VerticalGridCellTechnologyElement(separatorOrCell.DXParent.DXParent as VerticalGridTechnologyElement, info);
                action = new SetValueAction((cell.DXParent as VerticalGridRowTechnologyElement), (cell.DXParent as VerticalGridRowTechnologyElement).CellLengths);
                action.Comment = "CellLengths";
            }
            actionStack.Push(action);
        }

        /// <summary>
        /// parentRow is set only for rows, header cells and header images. GetDragRowEffect may
        /// change it by ref, while rootRow keeps the value from before the call.
        /// </summary>
        public static void RowDragFilter(IUITestActionStack actionStack, VerticalGridElementBaseTechnologyElement rowOrHeaderCell) {
            Thread.Sleep(100);
            string parentRow;
            bool isOnDragAndDrop, isOnDragness;
            if(Utilities.IsElementAlive(rowOrHeaderCell)) {
                var row = GetRowByElement(rowOrHeaderCell);
                if(rowOrHeaderCell is VerticalGridRowTechnologyElement || rowOrHeaderCell is VerticalGridHeaderCellTechnologyElement || rowOrHeaderCell is VerticalGridHeaderCellImageTechnologyElement)
                    parentRow = row.ParentRow;
                else parentRow = null;
                string rootRow = parentRow;
                var effect = IpcConnectionHelper.GetRemoteObject(rowOrHeaderCell.WindowHandle).VerticalGridMethods.GetDragRowEffect(rowOrHeaderCell.WindowHandle,
                    rowOrHeaderCell.ElementInfo.RowName, ref parentRow, oldRowVisibleIndex, oldParentRowName, out isOnDragAndDrop, out isOnDragness);
                // A row move is recorded only when the effect is real, drag-and-drop has finished
                // and dragging is no longer in progress. With effect X, returned parent P and
                // original parent R, the value is "X[Row]P[ParentName]R"; "MoveToEnd" or a null
                // parent records X alone.
                if(effect != null && effect != "None" && isOnDragAndDrop && !isOnDragness) {
                    SetValueAction action;
                    if(effect != "MoveToEnd" && parentRow != null)
                        action = new SetValueAction(row, effect + "[Row]" + parentRow + "[ParentName]" + rootRow);
                    else action = new SetValueAction(row, effect);
                    action.Comment = "DraggingDestination";
                    // SetFocus puts the drag back above a focus action, and the drag is then
                    // swapped for the destination, giving [focus, DraggingDestination].
                    SetFocus(actionStack, rowOrHeaderCell);
                    actionStack.Pop();
                    actionStack.Push(action);
                } else {
                    // A finished drop that moved no row is retargeted when the top action is a
                    // DragDropAction and the grid reports the last mouse-up point. The element
                    // under that point becomes the target, and the point is converted to
                    // coordinates relative to it. When no row drop took place, the action is
                    // removed; a dead element leaves the stack unchanged.
                    if(isOnDragAndDrop) {
                        UITestAction action = actionStack.Peek();
                        var dragAction = action as DragDropAction;
                        int lastMouseUpX;
                        int lastMouseUpy;
                        if(dragAction != null && int.TryParse(IpcConnectionHelper.GetRemoteObject(rowOrHeaderCell.WindowHandle).GetProperty(rowOrHeaderCell.WindowHandle, "lastMouseUpX", new string[] { ToolTipFilter.TargetViewNameProperty }), out lastMouseUpX)
                            && int.TryParse(IpcConnectionHelper.GetRemoteObject(rowOrHeaderCell.WindowHandle).GetProperty(rowOrHeaderCell.WindowHandle, "lastMouseUpY", new string[] { ToolTipFilter.TargetViewNameProperty }), out lastMouseUpy)) {
                            DXTechnologyManager techManager = new DXTechnologyManager();
                            var element = techManager.GetElementFromPoint(lastMouseUpX, lastMouseUpy) as UITechnologyElement;
                            if(element != null && element is DXTechnologyElement) {
                                (element as DXTechnologyElement).GetRelativePointFromScreenPoint(ref lastMouseUpX, ref lastMouseUpy);
                                dragAction.TargetElement = element;
                                dragAction.StopLocation = new Point(lastMouseUpX, lastMouseUpy);
                                actionStack.Pop();
                                actionStack.Push(dragAction);
                                return;
                            }
                        }
                    } else {
                        actionStack.Pop();
                    }
                }
            }
        }

        /// <summary>
        /// Pops the top action and, if its element no longer exists, returns without restoring it.
        /// Otherwise the focus reported over IPC is pushed on the grid (the row's parent) as
        /// "name[RecordIndex]2[CellIndex]0" for a focused cell or "name" for a focused row, and the
        /// popped action is pushed back on top.
        /// </summary>
        public static void SetFocus(IUITestActionStack actionStack, VerticalGridElementBaseTechnologyElement element) {
            UITestAction lastActionPerformed = actionStack.Pop();
            if(!Utilities.IsElementAlive(lastActionPerformed.UIElement))
                return;
            Thread.Sleep(100);
            string rowVisibleIndex;
            string rowName;
            int recordIndex;
            int cellIndex;
            if(IpcConnectionHelper.GetRemoteObject(element.WindowHandle).VerticalGridMethods.GetVerticalGridFocus(element.WindowHandle, out rowName, out recordIndex, out cellIndex)) {
                if(rowName != null) {
                    VerticalGridRowTechnologyElement row = GetRowByElement(element);
                    if(row != null) {
                        if(recordIndex != -1 && cellIndex != -1) {
                            rowVisibleIndex = rowName + "[RecordIndex]" + recordIndex + "[CellIndex]" + cellIndex;
                        } else rowVisibleIndex = rowName;
                        SetValueAction action = new SetValueAction(row.DXParent, rowVisibleIndex);
                        if(recordIndex != -1 && cellIndex != -1) action.Comment = "FocusedCellAsString";
                        else action.Comment = "FocusedRowAsString";
                        actionStack.Push(action);
                    }
                }
            }
            actionStack.Push(lastActionPerformed);
        }

        #region help functions
        /// <summary>
        /// Header cells and cells belong to their parent row, and header images to their
        /// grandparent row. Any other element is cast to a row, which yields null if it is not one.
        /// </summary>
        protected static VerticalGridRowTechnologyElement GetRowByElement(VerticalGridElementBaseTechnologyElement element) {
            if(element is VerticalGridHeaderCellTechnologyElement || element is VerticalGridCellTechnologyElement)
                return element.DXParent as VerticalGridRowTechnologyElement;
            if(element is VerticalGridHeaderCellImageTechnologyElement)
                return element.DXParent.DXParent as VerticalGridRowTechnologyElement;
            return element as VerticalGridRowTechnologyElement;
        }
        /// <summary>
        /// Walks from the element itself up the DXParent chain and stops at the first non-DX or
        /// null element; returns true if any visited element has the given window handle.
        /// </summary>
        protected static bool HasElementAncestorWithHandle(UITechnologyElement element, IntPtr handle) {
            while(element is DXTechnologyElement) {
                if(element.WindowHandle == handle) return true;
                element = (element as DXTechnologyElement).DXParent;
            }
            return false;
        }
        #endregion
    }
}
