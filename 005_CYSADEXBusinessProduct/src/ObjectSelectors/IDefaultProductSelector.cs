namespace CYSADEX.Business.Product.ObjectSelectors
{
    /// <summary>
    /// Selector for a single product: it binds the product and unlocks its inputs.
    /// </summary>
    public interface IDefaultProductSelector : IBusinessObjectSelectorBase
    {
    }
}
