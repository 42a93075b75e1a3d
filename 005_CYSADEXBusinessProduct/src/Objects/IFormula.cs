namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// A formula of a product; the calculator finds it by Id and uses it as a data source.
    /// </summary>
    public interface IFormula : IBusinessObjectBase
    {
    }
}
