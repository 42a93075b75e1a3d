namespace CYSADEX.Business.Product
{
    /// <summary>
    /// identifies the source of a validation result
    /// </summary>
    public interface IValidationSource
    {
        /// <summary>
        /// name of the source, usually the name of the product, class or whatever else
        /// </summary>
        string Name { get; }

        /// <summary>
        /// reference, what ever it might be
        /// </summary>
        object Reference { get; }
    }
}
