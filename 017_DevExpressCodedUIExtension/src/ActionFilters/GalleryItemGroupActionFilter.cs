/*
 * Sends an action on a gallery item group to the shared color edit popup check when the group's
 * gallery is a gallery control client. Other groups are left as recorded.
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

    class GalleryItemGroupActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            GalleryItemGroupTechnologyElement galleryItemGroup = actionStack.Peek().UIElement as GalleryItemGroupTechnologyElement;
            // Groups that are not a gallery control client are ignored, and so is a missing
            // element or gallery.
            if (galleryItemGroup != null && galleryItemGroup.GalleryControl is GalleryControlClientTechnologyElement)
                GalleryControlClientActionFilter.IfGalleryIsColorEditPopupGalleryProcessAction(actionStack, galleryItemGroup.GalleryControl as GalleryControlClientTechnologyElement);
        }
    }
}
