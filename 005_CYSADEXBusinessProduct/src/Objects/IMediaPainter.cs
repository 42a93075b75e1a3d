// ReSharper disable once CheckNamespace
namespace CYSADEX.Business.Product.Objects
{
    using SkiaSharp;

    public interface IMediaPainter
    {
        /// <summary>
        /// SmallImage and LargeImage each render a SkiaSharp bitmap for the given product.
        /// </summary>
        SKBitmap SmallImage(IProduct product);

        SKBitmap LargeImage(IProduct product);
    }
}
