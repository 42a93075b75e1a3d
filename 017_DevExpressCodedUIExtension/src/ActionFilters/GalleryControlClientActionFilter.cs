/*
 * Checks whether a gallery sits inside a color edit's popup. If it does, the action is handed to
 * the color edit popup filter. The gallery, item and item group filters all share this check.
 */
using Microsoft.VisualStudio.TestTools.UITest.Common;

namespace DevExpress.CodedUIExtension.ActionFilters
{
    using System.Windows.Forms;
    using Microsoft.VisualStudio.TestTools.UITest.Extension;
    class GalleryControlClientActionFilter
    {
        public static void ProcessRule(IUITestActionStack actionStack)
        {
            IfGalleryIsColorEditPopupGalleryProcessAction(actionStack, actionStack.Peek().UIElement as GalleryControlClientTechnologyElement);
        }

        /// <summary>
        /// Returns true only when the action was passed on to the color edit popup filter, and
        /// false otherwise.
        /// </summary>
        public static bool IfGalleryIsColorEditPopupGalleryProcessAction(IUITestActionStack actionStack, GalleryControlClientTechnologyElement gallery)
        {
            // The tab page is looked for exactly three DX parents above the gallery. Each level is
            // checked for null before the next step.
            if (gallery != null && gallery.DXParent != null && gallery.DXParent.DXParent != null && gallery.DXParent.DXParent.DXParent is XtraTabPageTechnologyElement)
            {
                XtraTabPageTechnologyElement colorEditTabPage = gallery.DXParent.DXParent.DXParent as XtraTabPageTechnologyElement;
                // Only a tab page owned by a color edit counts. Galleries on other tab pages are
                // left as recorded.
                if (colorEditTabPage.OwnerEdit is ColorEditTechnologyElement)
                {
                    ColorEditPopupChildrenActionFilter.ProcessRule(actionStack, colorEditTabPage.OwnerEdit as ColorEditTechnologyElement);
                    return true;
                }
            }
            return false;
        }
    }
}
