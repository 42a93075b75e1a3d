/*
 * Records drags of a floating bar form through the bar drag filter. For a drag-drop, the code
 * resolves a target window handle from the drop target. It uses the target itself if it is a
 * floating bar form or custom links control. If the target is a child of a custom links control,
 * it uses that control. A plain drag uses the dragged element's own window.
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
    class FloatingBarControlFormActionFilter 
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            if (lastAction is DragDropAction)
            {
                UITechnologyElement target = (lastAction as DragDropAction).TargetElement;
                IntPtr targetPtr = IntPtr.Zero;
                // The target handle stays IntPtr.Zero for any other target, and then the drop is
                // left as recorded.
                if (target is FloatingBarControlFormTechnologyElement || target is CustomLinksControlTechnologyElement)
                    targetPtr = target.WindowHandle;
                else if (target is DXTechnologyElement && (target as DXTechnologyElement).Parent is CustomLinksControlTechnologyElement)
                    targetPtr = (target as DXTechnologyElement).Parent.WindowHandle;
                    
                if (targetPtr != IntPtr.Zero)
                    BarDragBorderActionFilter.BarDragFilter(lastAction.UIElement, targetPtr, actionStack);
            }
            else if (lastAction is DragAction)
                BarDragBorderActionFilter.BarDragFilter(lastAction.UIElement, lastAction.UIElement.WindowHandle, actionStack);
        }
    }
}
