/*
 * Sends an action on a gallery item to the shared color edit popup check when the item's gallery
 * is a gallery control client. Items in other galleries pass through unchanged.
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
    class GalleryItemActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            GalleryItemTechnologyElement item = actionStack.Peek().UIElement as GalleryItemTechnologyElement;
            // The is check also fails when the gallery is null, so items without a gallery are
            // skipped.
            if(item != null && item.GalleryControl is GalleryControlClientTechnologyElement)
                GalleryControlClientActionFilter.IfGalleryIsColorEditPopupGalleryProcessAction(actionStack, item.GalleryControl as GalleryControlClientTechnologyElement);
        }
    }
}
