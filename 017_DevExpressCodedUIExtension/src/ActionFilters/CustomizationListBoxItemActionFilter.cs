/*
 * Replaces a drag or left double-click on an item of a grid's customization list with a
 * SetValueAction on the owning grid control that records where the column or band now sits. The
 * raw action is popped, the customization form is found by walking up the item's parents, the
 * form's owner is taken as the grid, and the column or band position is queried over IPC. The
 * position is encoded as bracket-tagged text, and the action comment tells which kind of text it
 * is.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using DevExpress.CodedUIExtension.ActionFilters;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
using System.Threading;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class CustomizationListBoxItemActionFilter {
        public static void ProcessRule(IUITestActionStack actionStack) {
            if (actionStack.Peek() is DragDropAction && (actionStack.Peek() as DragDropAction).MouseButton == MouseButtons.Left ||
                actionStack.Peek() is MouseAction && (actionStack.Peek() as MouseAction).MouseButton == MouseButtons.Left && (actionStack.Peek() as MouseAction).ActionType == MouseActionType.DoubleClick) {
                ColumnCustomizationListBoxItemDraggingFilter(actionStack);
            }
        }
        public static void ColumnCustomizationListBoxItemDraggingFilter(IUITestActionStack actionStack) {
            // The raw action is popped first, so every early return below leaves nothing recorded
            // for this gesture.
            UITestAction action = actionStack.Pop();
            System.Threading.Thread.Sleep(150);
            CustomizationListBoxItemTechnologyElement customizationListBoxItem = action.UIElement as CustomizationListBoxItemTechnologyElement;
            GridControlElementTechnologyElement innerElement = customizationListBoxItem.InnerElement as GridControlElementTechnologyElement;
            GridControlElements elementType = innerElement.ElementType;
            CustomizationFormTechnologyElement customizationForm = null;
            // The form is either the parent of the item's DX parent, or sits above a tab page
            // inside a tab control; any other layout leaves it null and ends the filter.
            if (customizationListBoxItem.DXParent.Parent is CustomizationFormTechnologyElement) {
                customizationForm = customizationListBoxItem.DXParent.Parent as CustomizationFormTechnologyElement;
            }
            else if (customizationListBoxItem.DXParent.DXParent is XtraTabPageTechnologyElement && customizationListBoxItem.DXParent.DXParent.DXParent is XtraTabControlTechnologyElement && customizationListBoxItem.DXParent.DXParent.DXParent.DXParent is CustomizationFormTechnologyElement) {
                customizationForm = customizationListBoxItem.DXParent.DXParent.DXParent.DXParent as CustomizationFormTechnologyElement;
            }
            if (customizationForm == null)
                return;
            UITechnologyElement gridControl = customizationForm.Owner;
            if (gridControl == null)
                return;
            System.Threading.Thread.Sleep(50);
            if (!Utilities.IsElementAlive(gridControl))
                return;
            string positionAsString = null;
            string actionComment = null;
            if (innerElement.ElementType == GridControlElements.BandedColumnHeader) {
                int posY, row, band;
                string bandName;
                // For a banded column the remote call fills band name, row, visible index and
                // group index; e.g. view gridView1, column Price, band Main, row 0, posY 2, band 0
                // give
                // [View]gridView1[Column]Price[BandName]Main[RowIndex]0[VisibleIndex]2[GroupIndex]0.
                if (IpcConnectionHelper.GetRemoteObject(gridControl.WindowHandle).GridMethods.GetAdvBandedGridViewColumnPosition(gridControl.WindowHandle, innerElement.ColumnName, innerElement.ViewName, out bandName, out row, out posY, out band, false)) {
                    positionAsString = "[View]" + innerElement.ViewName + "[Column]" + innerElement.ColumnName + "[BandName]" + bandName + "[RowIndex]" + row + "[VisibleIndex]" + posY + "[GroupIndex]" + band;
                    actionComment = "ColumnPositionAsString";
                }
            }
            else if (innerElement.ElementType == GridControlElements.ColumnHeader) {
                int posY, band;
                // A plain column carries no band name or row; its text holds only view, column,
                // visible index and group index.
                if (IpcConnectionHelper.GetRemoteObject(gridControl.WindowHandle).GridMethods.GetGridViewColumnPosition(gridControl.WindowHandle, innerElement.ColumnName, innerElement.ViewName, out posY, out band)) {
                    positionAsString = "[View]" + innerElement.ViewName + "[Column]" + innerElement.ColumnName + "[VisibleIndex]" + posY + "[GroupIndex]" + band;
                    actionComment = "ColumnPositionAsString";
                }
            }
            else {
                int posY;
                string bandName;
                // Only a band header reaches the band query; any other element type leaves
                // positionAsString null.
                if (innerElement.ElementType == GridControlElements.BandHeader && IpcConnectionHelper.GetRemoteObject(gridControl.WindowHandle).GridMethods.GetBandPosition(gridControl.WindowHandle, innerElement.ViewName, innerElement.BandName, out bandName, out posY)) {
                    positionAsString = "[View]" + innerElement.ViewName + "[BandName]" + innerElement.BandName + "[ParentBand]" + bandName + "[VisibleIndex]" + posY;
                    actionComment = "BandPositionAsString";
                }
            }
            // When the remote query returns false or the element type is not handled, nothing is
            // pushed, so the popped raw action is simply gone.
            if (positionAsString != null) {
                SetValueAction setValueAction = new SetValueAction(gridControl, positionAsString);
                setValueAction.Comment = actionComment;
                actionStack.Push(setValueAction);
            }
        }
    }
}
