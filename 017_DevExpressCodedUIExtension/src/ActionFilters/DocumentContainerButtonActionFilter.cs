/*
 * Replaces a left click or double click on a document container button with a SetValueAction
 * carrying "PerformClick". Playback then triggers the button directly instead of replaying mouse
 * input.
 */
using Microsoft.CSharp;
using Microsoft.VisualStudio.TestTools.UITest.Common;
using Microsoft.VisualStudio.TestTools.UITest.Extension;
using System.CodeDom.Compiler;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters 
{
    using Microsoft.VisualStudio.TestTools.UITest.Extension;
    using Microsoft.VisualStudio.TestTools.UITest.Common;
    class DocumentContainerButtonActionFilter 
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            UITestAction lastAction = actionStack.Peek();
            if (ActionIdentifier.IsMouseLeftClickOrDoubleClickAction(lastAction))
            {
                    // A double click is recorded as the same single PerformClick as a plain click.
                    actionStack.Pop();
                    SetValueAction setValueAction = new SetValueAction(lastAction.UIElement, "PerformClick");
                    setValueAction.Comment = "PerformClick";
                    actionStack.Push(setValueAction);
            }
        }
    }
}
