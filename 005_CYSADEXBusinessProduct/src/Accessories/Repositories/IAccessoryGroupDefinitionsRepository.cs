using System;

namespace CYSADEX.Business.Product.Accessories.Repositories
{
    /// <summary>
    /// Repository for accessory group definitions for all series.
    /// </summary>
    public interface IAccessoryGroupDefinitionsRepository
    {
        /// <summary>
        /// Gets the accessory definition.
        /// </summary>
        /// <param name="definitionId">The definition identifier.</param>
        /// <returns>
        /// Function for the creation of the <see cref="AccessoryGroupDefinition"/> based on the series identifier.
        /// </returns>
        Func<int, AccessoryGroupDefinition> GetAccessoryGroupDefinition(Guid definitionId);
    }
}
