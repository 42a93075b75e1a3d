using System;

namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// Identity and display text shared by products, strategies, technical properties and loaders.
    /// </summary>
    public interface IBusinessObjectBase : IBusinessBase
    {
        /// <summary>
        /// Gets the id.
        /// </summary>
        Guid Id { get; }

        /// <summary>
        /// Gets the name.
        /// </summary>
        string Name { get; }

        /// <summary>
        /// Gets the description.
        /// </summary>
        string Description { get; }
    }
}
