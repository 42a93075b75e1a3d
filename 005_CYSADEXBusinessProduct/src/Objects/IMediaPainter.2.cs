/*
 * Produces a small and a large bitmap for a given product.
 */
using System.Drawing;

namespace CYSADEX.Business.Product.Objects
{
    public interface IMediaPainter
    {
        Bitmap SmallImage(IProduct product);

        Bitmap LargeImage(IProduct product);
    }
}
