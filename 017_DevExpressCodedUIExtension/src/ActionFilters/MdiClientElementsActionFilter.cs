/*
 * Records drags and clicks on MDI document headers as docking value actions. Each handler first
 * waits so the application can finish reacting. It then asks the application over IPC for the
 * document's dock info. PushDockingAction encodes that info as a tagged string, and the dock panel
 * and floating form filters use it as well. Drags replace the recorded action. Clicks keep it and
 * insert the docking action beneath it.
 */
using Microsoft.CSharp;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;
using System.CodeDom.Compiler;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using DevExpress.Utils.CodedUISupport;
using System.Threading;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    using System;
    using Microsoft.VisualStudio.TestTools.UITest.Extension;
    using Microsoft.VisualStudio.TestTools.UITest.Common;

    class MdiClientElementsActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            MdiClientElementBaseTechnologyElement mdiClientElement = lastAction.UIElement as MdiClientElementBaseTechnologyElement;
            if (mdiClientElement is MdiClientDocumentHeaderTechnologyElement)
            {
                // Only document headers are handled. Drags and left clicks take separate paths,
                // and other actions are left as recorded.
                if (lastAction is DragDropAction || lastAction is DragAction)
                {
                    DocumentDragFilter(mdiClientElement, actionStack);
                }
                else if (ActionIdentifier.IsMouseLeftClick(lastAction))
                {
                    DocumentLeftClickFilter(mdiClientElement as MdiClientDocumentHeaderTechnologyElement, actionStack);
                }
            }
        }

        /// <summary>
        /// Waits 300 ms, then skips an element that no longer exists. A document with no docking
        /// manager is handled as a dock panel drag, using the element's dock panel id. Any other
        /// result replaces the drag with a docking action.
        /// </summary>
        public static void DocumentDragFilter(MdiClientElementBaseTechnologyElement element, IUITestActionStack actionStack)
        {
            Thread.Sleep(300);
            if (!Utilities.IsElementAlive(element))
                return;
            var dockInfo = IpcConnectionHelper.GetRemoteObject(element.WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(element.WindowHandle, element.ElementInfo);
            if (dockInfo.Manager == DockingManager.None)
            {
                DockPanelActionFilter.DockPanelDragFilter(element, element.ElementInfo.DockPanelId, element.WindowHandle, actionStack);
                return;
            }
            actionStack.Pop();
            PushDockingAction(dockInfo, element, actionStack);
        }

        public static void DocumentLeftClickFilter(MdiClientDocumentHeaderTechnologyElement element, IUITestActionStack actionStack)
        {
            // The shorter 100 ms wait lets a tab reorder settle before the index is compared.
            Thread.Sleep(100);
            if (!Utilities.IsElementAlive(element))
                return;
            // Only tabbed MDI documents are checked, because click-driven reordering is tracked
            // through their saved index.
            if (element.ElementInfo.Manager == DockingManager.XtraTabbedMdi)
            {
                var dockInfo = IpcConnectionHelper.GetRemoteObject(element.WindowHandle).BarsMethods.GetMdiClientDocumentDockInfo(element.WindowHandle, element.ElementInfo);
                // The docking action is inserted beneath the click only when the tab index changed
                // and the document is not floating, so playback sets the position before clicking.
                if (element.SavedIndex != dockInfo.DocumentIndex && !dockInfo.IsFloating)
                {
                    UITestAction lastAction = actionStack.Pop();
                    PushDockingAction(dockInfo, element, actionStack);
                    actionStack.Push(lastAction);
                }
            }
        }

        /// <summary>
        /// Builds the dock string by manager kind. A floating document gives "[IsFloating]" plus
        /// the flag. DockManager gives orientation, group index and document index. Tabbed MDI
        /// gives "[Index]n", so index 2 gives "[Index]2". For any other manager the string stays
        /// empty, and the action is still pushed.
        /// </summary>
        public static void PushDockingAction(MdiClientDocumentDockInfo dockInfo, DXTechnologyElement element, IUITestActionStack actionStack)
        {
            string dockInfoString = string.Empty;
            if (dockInfo.IsFloating)
            {
                dockInfoString += "[IsFloating]" + CodedUIUtils.ConvertToString(dockInfo.IsFloating);
            }
            else if (dockInfo.Manager == DockingManager.DockManager)
            {
                dockInfoString += "[Orientation]" + CodedUIUtils.ConvertToString(dockInfo.Orientation) + "[GroupIndex]" + CodedUIUtils.ConvertToString(dockInfo.DocumentGroupIndex) + "[DocumentIndex]" + CodedUIUtils.ConvertToString(dockInfo.DocumentIndex);
            }
            else if (dockInfo.Manager == DockingManager.XtraTabbedMdi)
            {
                dockInfoString += "[Index]" + dockInfo.DocumentIndex;
                // The saved index is updated so a later click at the same position does not record
                // the move again.
                if (element is MdiClientDocumentHeaderTechnologyElement)
                    (element as MdiClientDocumentHeaderTechnologyElement).SavedIndex = dockInfo.DocumentIndex;
            }
            SetValueAction setValueAction = new SetValueAction(element, dockInfoString);
            setValueAction.Comment = "DockInfoAsString";
            actionStack.Push(setValueAction);
        }
    }
}
