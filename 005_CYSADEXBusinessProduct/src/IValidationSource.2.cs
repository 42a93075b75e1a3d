namespace CYSADEX.Business.Product
{
    ///<summary>
    /// add this to a object that has a method to reset the messages by name
    ///</summary>
    public interface IValidationSource
    {
        /// <summary>
        /// The name of the object, that can be accessed.
        /// </summary>
        string Name { get; }

        /// <summary>
        /// the object itself
        /// </summary>
        object Reference { get; }

    }
}
