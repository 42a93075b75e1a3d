/*
 * Turns drags of dock panels into value-setting actions that describe where each panel ended up.
 * After a drag, the code finds a window handle that can still reach the application over IPC. It
 * then asks for the panel's last docking operation and encodes the answer as a tagged string. The
 * drag action on the stack is replaced by a SetValueAction carrying that string. The other dock
 * and MDI filters reuse these methods.
 */
using Microsoft.CSharp;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;
using System.CodeDom.Compiler;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Windows.Forms;
using System.Threading;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    using System;
    using Microsoft.VisualStudio.TestTools.UITest.Extension;
    using Microsoft.VisualStudio.TestTools.UITest.Common;
    using DevExpress.Utils.CodedUISupport;

    class DockPanelActionFilter
    {

        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            DockPanelTechnologyElement panel = lastAction.UIElement as DockPanelTechnologyElement;
            // Only drag and drag-drop actions are handled. Other actions on a panel are left as
            // recorded.
            if (lastAction is DragAction || lastAction is DragDropAction)
                DockPanelDragFilter(panel, panel.ID, GetHandleForIpcForDockPanelAction(lastAction, panel), actionStack);
        }
        /// <summary>
        /// Picks the window handle used to query the application. It waits 200 ms so the docking
        /// can finish. The panel's own handle is used while the panel is alive. Otherwise the dock
        /// manager's form is used, then the drop target, then the window under the drag end point.
        /// For example, LastLocation (100,50) and MoveBy (30,-10) give the point (130,40).
        /// </summary>
        public static IntPtr GetHandleForIpcForDockPanelAction(UITestAction action, DockPanelTechnologyElement panel)
        {
            Thread.Sleep(200);
            IntPtr handleForIpc = panel.WindowHandle;
            if (!Utilities.IsElementAlive(panel))
            {
                //closest parent form handle
                if (panel.DockManagerFormHandle != IntPtr.Zero)
                    handleForIpc = panel.DockManagerFormHandle;
                else if (action is DragDropAction)
                {
                    UITechnologyElement target = (action as DragDropAction).TargetElement;
                    // An adorner layered window target is replaced by its parent's handle when it
                    // has a parent.
                    if (target is AdornerLayeredWindowTechnologyElement && (target as AdornerLayeredWindowTechnologyElement).Parent != null)
                        handleForIpc = (target as AdornerLayeredWindowTechnologyElement).Parent.WindowHandle;
                    else
                        handleForIpc = target.WindowHandle;
                }
                else if (action is DragAction)
                {
                    DragAction dragAction = action as DragAction;
                    Point actionPoint = new Point(panel.LastLocation.X + dragAction.MoveBy.X, panel.LastLocation.Y + dragAction.MoveBy.Y);
                    handleForIpc = Utilities.WindowFromPoint(actionPoint.X, actionPoint.Y);
                }
            }
            return handleForIpc;
        }

        public static void DockPanelDragFilter(DXTechnologyElement controlForAction, Guid panelId, IntPtr handleForIpc, IUITestActionStack actionStack)
        {
            // Asks the remote process for the panel's most recent docking operation, identified by
            // the panel's Guid.
            DockPanelDockInfo panelInfo = IpcConnectionHelper.GetRemoteObject(handleForIpc).BarsMethods.GetDockPanelLastDockingOperationInfo(handleForIpc, panelId);
            DockPanelDragFilter(controlForAction, panelInfo, actionStack);
        }

        public static void DockPanelDragFilter(DXTechnologyElement controlForAction, DockPanelDockInfo dockInfo, IUITestActionStack actionStack)
        {
            // A drop into an MDI tab is recorded as an MDI docking action in place of the drag.
            if(dockInfo.IsMdiTab)
            {
                actionStack.Pop();
                MdiClientElementsActionFilter.PushDockingAction(dockInfo.MdiTabDockInfo, controlForAction, actionStack);
            }
            // When no docking style is reported, this branch leaves the stack alone.
            if (dockInfo.DockingStyleAsString != null)
            {
                // Only the first matching target kind is added after the style. For example, style
                // Left with target panel "p1" at index 0 gives
                // "[DockStyle]Left[TargetPanel]p1[Index]0[IsTab]" followed by the converted tab
                // flag.
                string dockInfoString = "[DockStyle]" + dockInfo.DockingStyleAsString;
                if(dockInfo.TargetPanelName != null)
                    dockInfoString += "[TargetPanel]" + dockInfo.TargetPanelName + "[Index]" + dockInfo.Index + "[IsTab]" + CodedUIUtils.ConvertToString(dockInfo.IsTab);
                else if(dockInfo.TargetPanelLastChildName != null)
                    dockInfoString += "[TargetPanel]" + dockInfo.TargetPanelLastChildHierarchyLevel + "AncestorOf" + dockInfo.TargetPanelLastChildName + "[Index]" + dockInfo.Index + "[IsTab]" + CodedUIUtils.ConvertToString(dockInfo.IsTab);
                else if(dockInfo.TargetPanelLayoutAsString != null)
                    dockInfoString += "[TargetPanelLayout]" + dockInfo.TargetPanelLayoutAsString + "[Index]" + dockInfo.Index + "[IsTab]" + CodedUIUtils.ConvertToString(dockInfo.IsTab);
                else if(dockInfo.FloatLocation != Point.Empty)
                    dockInfoString += "[FloatLocation]" + CodedUIUtils.ConvertToString(dockInfo.FloatLocation);
                else
                    dockInfoString += "[Index]" + dockInfo.Index;
                // The drag is removed and a value action takes its place. Its comment marks the
                // value as a dock info string for playback.
                actionStack.Pop();
                SetValueAction setValueAction = new SetValueAction(controlForAction, dockInfoString);
                setValueAction.Comment = "DockInfoAsString";
                actionStack.Push(setValueAction);
            }
        }
    }
}
