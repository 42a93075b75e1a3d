/*
 * Records color editor changes as a SetValueAction holding EditValue, except for clicks that open
 * the full color dialog. ProcessRule skips mouse down and up, and skips actions already tagged
 * "ColorDialogOpen". A left click that opens the dialog is tagged and kept; it comes either from a
 * color cell, as judged by the remote process, or from the gallery item named
 * OpenColorDialogGalleryItemName. Any other action goes to ColorEditChangeValueFilter.
 * ProcessActionAfterColorDialogOpening handles actions inside that dialog window, and
 * DXActionFilter.editorsValues holds the last recorded value per editor so repeats are not
 * recorded.
 */
using DevExpress.CodedUIExtension.ActionFilters;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils.CodedUISupport;
using System;

namespace DevExpress.CodedUIExtension.ActionFilters {
    class ColorEditPopupChildrenActionFilter {
        /// <summary>
        /// The name of the gallery item whose click opens the color dialog.
        /// </summary>
        const string OpenColorDialogGalleryItemName = "More Colors...";
        public static void ProcessRule(IUITestActionStack actionStack, ColorEditTechnologyElement targetElement) {
            UITestAction lastAction = actionStack.Peek();
            bool shouldReturn = false;
            if(lastAction is MouseAction) {
                if((lastAction as MouseAction).ActionType == MouseActionType.MouseDown || (lastAction as MouseAction).ActionType == MouseActionType.MouseUp) {
                    return;
                }
            }
            // An action already tagged as a dialog-opening click is handled only once.
            if(lastAction.Tags.ContainsKey("ColorDialogOpen")) {
                return;
            }
            // If the editor is gone, the action goes to the bar active-editor handling with the
            // Color type name.
            if(!Utilities.IsElementAlive(targetElement)) {
                ElementIdentifier.IfIsBarActiveEditorProcessAction(actionStack, targetElement, typeof(Color).FullName);
                return;
            }
            if(lastAction.UIElement is ColorCellsControlTechnologyElement) {
                if(lastAction is MouseAction && (lastAction as MouseAction).MouseButton == MouseButtons.Left
                    && (lastAction as MouseAction).ActionType == MouseActionType.LeftClick) {
                    // The remote process decides, from the click's X and Y, whether this cell
                    // click opens the dialog.
                    if(IpcConnectionHelper.GetRemoteObject(lastAction.UIElement.WindowHandle).XtraEditorsMethods.IsColorDialogOpeningClick(lastAction.UIElement.WindowHandle, (lastAction as MouseAction).Location.X, (lastAction as MouseAction).Location.Y)) {
                        shouldReturn = true;
                    }
                }
            }
            else if(lastAction.UIElement is GalleryItemTechnologyElement) {
                if(lastAction.UIElement.Name == OpenColorDialogGalleryItemName) {
                    if(lastAction is MouseAction && (lastAction as MouseAction).MouseButton == MouseButtons.Left
                        && (lastAction as MouseAction).ActionType == MouseActionType.LeftClick) {
                        shouldReturn = true;
                    }
                }
            }
            if(shouldReturn) {
                // The stored value is refreshed only when one exists, so the value chosen in the
                // dialog is later compared against the current value.
                if(DXActionFilter.editorsValues.ContainsKey(targetElement)) {
                    DXActionFilter.editorsValues.Remove(targetElement);
                    DXActionFilter.editorsValues.Add(targetElement, targetElement.EditValue);
                }
                // The tag makes later passes skip this click through the check above.
                actionStack.Peek().Tags.Add("ColorDialogOpen", string.Empty);
            }
            else {
                ColorEditChangeValueFilter(actionStack, targetElement);
            }
        }
        public static bool ColorEditChangeValueFilter(IUITestActionStack actionStack, ColorEditTechnologyElement targetElement) {
            // The top action is popped at once; when false is returned it stays removed.
            UITestAction topAction = actionStack.Pop();
            System.Threading.Thread.Sleep(100);
            string newValue = targetElement.EditValue;
            if(DXActionFilter.editorsValues.ContainsKey(targetElement)) {
                string oldValue;
                if(!DXActionFilter.editorsValues.TryGetValue(targetElement, out oldValue))
                    return false;
                // Same value as last recorded: nothing is pushed.
                if(oldValue == newValue)
                    return false;
                DXActionFilter.editorsValues.Remove(targetElement);
            } else {
                // With no stored value, an unchanged value (OldEditValue equal to EditValue)
                // records nothing. The exception is an editor whose window is the active in-place
                // editor of its vertical grid parent, where the value is always recorded.
                if(!(targetElement.DXParent is VerticalGridTechnologyElement && (IntPtr)IpcConnectionHelper.GetRemoteObject(targetElement.DXParent.WindowHandle).VerticalGridMethods.GetVerticalGridActiveEditorHandle(targetElement.DXParent.WindowHandle) == targetElement.WindowHandle))
                    if(targetElement.OldEditValue == targetElement.EditValue)
                        return false;
            }
            DXActionFilter.editorsValues.Add(targetElement, newValue);
            var action = new SetValueAction(targetElement, newValue);
            if(actionStack.Count > 0) {
                UITestAction lastAction = actionStack.Peek();
                // A SetValueAction on the same element directly beneath is replaced by this one.
                if(ActionIdentifier.AreActionsOnSameElement(action, lastAction) && lastAction is SetValueAction) {
                    actionStack.Pop();
                }
            }
            action.Comment = "ValueAsString";
            actionStack.Push(action);
            return true;
        }
        public static bool ProcessActionAfterColorDialogOpening(IUITestActionStack actionStack, ColorEditTechnologyElement targetElement) {
            UITestAction removedAction = actionStack.Pop(1);
            UITestAction wndElement = actionStack.Peek();
            // A top-level window named "Color" with the standard dialog class "#32770" marks an
            // action inside the color dialog.
            if(wndElement.UIElement != null && wndElement.UIElement.TopLevelElement != null &&
                wndElement.UIElement.TopLevelElement.Name == "Color" && wndElement.UIElement.TopLevelElement.ClassName == "#32770") {
                // Any action in the dialog other than a mouse-down tries to record the value and
                // returns true on success. A mouse-down is popped instead.
                if((wndElement is MouseAction && (wndElement as MouseAction).ActionType != MouseActionType.MouseDown) || !(wndElement is MouseAction)) {
                    if(ColorEditChangeValueFilter(actionStack, targetElement))
                        return true;
                }
                else {
                    actionStack.Pop();
                }
                // If nothing was recorded, the action taken out with Pop(1) is put back on top.
                actionStack.Push(removedAction);
                return true;
            }
            return false;
        }
        /// <summary>
        /// Hex input is returned unchanged. Any other text is read as a color name and returned as
        /// lowercase hex ARGB; for example, "Red" gives FFFF0000, which becomes "ffff0000".
        /// </summary>
        public static string GetColorArgbFromName(string colorName) {
            int result;
            if(!int.TryParse(colorName, System.Globalization.NumberStyles.HexNumber, null, out result))
                return Color.FromName(colorName).ToArgb().ToString("x");
            return colorName;
        }
    }
}
