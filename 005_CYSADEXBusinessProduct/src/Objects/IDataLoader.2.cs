namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// Data loader exposed as a business object, reporting the count of results it expects.
    /// </summary>
    public interface IDataLoader : IBusinessObjectBase
    {
        /// <summary>
        /// Gets the expected results count.
        /// </summary>
        int ExpectedResultsCount { get; }

        /// <summary>
        /// Gets a value indicating whether this instance is initial.
        /// </summary>
        bool Initial { get; }
    }
}
