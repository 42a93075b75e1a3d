/*
 * Handles drags of floating document forms. The drag itself is always dropped. If the document was
 * docked, the form is gone afterwards, and the code asks the MDI client over IPC for the
 * document's new dock info. It then records that info as a docking value action.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System;
using DevExpress.Utils.CodedUISupport;
using System.Windows.Forms;
using System.Threading;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    class FloatDocumentFormActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            FloatDocumentFormTechnologyElement form = lastAction.UIElement as FloatDocumentFormTechnologyElement;
            if (ActionIdentifier.IsLeftButtonDragOrDragDropAction(lastAction))
                FormDraggingFilter(form, actionStack);
        }

        public static void FormDraggingFilter(FloatDocumentFormTechnologyElement form, IUITestActionStack actionStack)
        {
            // The drag is removed before the check, so it is dropped even when no docking action
            // replaces it.
            actionStack.Pop();
            // The 300 ms wait lets the application finish the drop before the form is checked.
            Thread.Sleep(300);
            if (form.DocumentInfo.ElementType == MdiClientElementType.MdiClientDocument && !Utilities.IsElementAlive(form))
            {
                // The form no longer exists, so the query goes through the MDI client's handle,
                // which is stored in the document info.
                var dockInfo = IpcConnectionHelper.GetRemoteObject(new IntPtr(form.DocumentInfo.MdiClientHandle)).BarsMethods.GetMdiClientDocumentDockInfo(new IntPtr(form.DocumentInfo.MdiClientHandle), form.DocumentInfo);
                MdiClientElementsActionFilter.PushDockingAction(dockInfo, form, actionStack);
            }
        }
    }
}
