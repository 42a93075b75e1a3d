/*
 * Records moves of a dock panel's tab button as index changes, and passes drags on to dock panel
 * handling. A drag-drop onto another tab of the same panel in the same window becomes a single
 * "Index" value action. A left click on a tab whose index has changed since it was last saved gets
 * an index action inserted before the click. Other drag actions then go through the dock panel
 * drag filter.
 */
using Microsoft.CSharp;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System;
using System.CodeDom.Compiler;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters 
{
    using System;
    using Microsoft.VisualStudio.TestTools.UITest.Extension;
    using Microsoft.VisualStudio.TestTools.UITest.Common;
    class DockPanelButtonActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            // Only tab buttons are handled here, and other dock panel buttons pass through
            // unchanged.
            if (actionStack.Peek().UIElement is DockPanelTabButtonTechnologyElement)
                DockPanelTabButtonFilter(actionStack);
        }

        public static void DockPanelTabButtonFilter(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            DockPanelTabButtonTechnologyElement button = lastAction.UIElement as DockPanelTabButtonTechnologyElement;
            DockPanelTechnologyElement panel = button.Parent as DockPanelTechnologyElement;
            if (lastAction is DragDropAction)
            {
                DragDropAction dragDropAction = lastAction as DragDropAction;
                if (dragDropAction.TargetElement is DockPanelTabButtonTechnologyElement)
                {
                    DockPanelTabButtonTechnologyElement targetButton = dragDropAction.TargetElement as DockPanelTabButtonTechnologyElement;
                    // The target must belong to the same panel and window, and its index must
                    // differ from the saved one. Otherwise the drop is treated as an ordinary dock
                    // drag below.
                    if (targetButton.ElementInfo.TabButtonPanelId == button.ElementInfo.TabButtonPanelId && targetButton.WindowHandle == button.WindowHandle && targetButton.Index != button.SavedIndex)
                    {
                        actionStack.Pop();
                        PushSetIndexAction(actionStack, button, targetButton.Index);
                        return;
                    }
                }
            }
            else if (ActionIdentifier.IsMouseLeftClick(lastAction) && button.SavedIndex != button.Index)
            {
                button.SavedIndex = button.Index;
                actionStack.Pop();
                PushSetIndexAction(actionStack, button, button.SavedIndex);
                // The click is pushed back on top, so the index is set before the click plays
                // back.
                actionStack.Push(lastAction);
            }
            // Drops that were not a tab reorder fall through to here and are recorded as docking
            // operations of the button's panel.
            if (lastAction is DragAction || lastAction is DragDropAction)
                DockPanelActionFilter.DockPanelDragFilter(button, button.ElementInfo.TabButtonPanelId, DockPanelActionFilter.GetHandleForIpcForDockPanelAction(lastAction, panel), actionStack);
        }

        /// <summary>
        /// Pushes a value action that sets the tab button's position. It is tagged with the comment
        /// "Index".
        /// </summary>
        protected static void PushSetIndexAction(IUITestActionStack actionStack, DockPanelTabButtonTechnologyElement button, int index)
        {
            SetValueAction setValueAction = new SetValueAction(button, index);
            setValueAction.Comment = "Index";
            actionStack.Push(setValueAction);
        }
    }
}
