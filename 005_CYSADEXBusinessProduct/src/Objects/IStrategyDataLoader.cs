/*
 * Links a strategy to a data loader through the settable DataLoaderId Guid.
 */
namespace CYSADEX.Business.Product.Objects
{
    public interface IStrategyDataLoader : IBusinessObjectBase
    {
        System.Guid DataLoaderId { get; set; }
    }
}
