/*
 * Discards the most recently recorded UI test action by popping it off the action stack, so
 * nothing is recorded for it.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Windows.Forms;

namespace DevExpress.CodedUIExtension.ActionFilters 
{
    using Microsoft.VisualStudio.TestTools.UITest.Extension;
    using Microsoft.VisualStudio.TestTools.UITest.Common;
    using DevExpress.Utils.CodedUISupport;
    class AdornerLayeredWindowActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            // Removes only the top action, and earlier actions stay as they were.
            actionStack.Pop();
        }
    }
}
