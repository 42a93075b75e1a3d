/*
 * Data loader business object that reports an expected result count and an Initial flag.
 */
namespace CYSADEX.Business.Product.Objects
{
    public interface IDataLoader : IBusinessObjectBase
    {
        int ExpectedResultsCount { get; }

        bool Initial { get; }
    }
}
