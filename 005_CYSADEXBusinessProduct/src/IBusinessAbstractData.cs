namespace CYSADEX.ProductGroup.Interfaces
{
    using CYSADEX.Business.Product.Objects;

    /// <summary>
    /// Product data of a position that holds its business product; the service helpers and the
    /// VDI geometry read the product through it.
    /// </summary>
    public interface IBusinessAbstractData
    {
        IProduct Business { get; }
    }
}
