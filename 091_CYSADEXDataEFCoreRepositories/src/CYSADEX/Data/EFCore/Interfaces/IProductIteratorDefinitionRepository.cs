using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Interfaces
{
    /// <summary>
    /// Repository interface for Product Iterator Definition data access operations.
    /// </summary>
    /// <remarks>This interface defines the contract for accessing and managing product iterator
    /// definitions, supporting queries and updates for end-user product iterators on the product main screen.
    /// </remarks>
    public interface IProductIteratorDefinitionRepository : IUpdatableRepository<ProductIteratorDefinition>, IRepository<ProductIteratorDefinition>, IDataLoaderRepository
    {
        /// <summary>
        /// Retrieves the product iterator definition for the specified kind and series identifier.
        /// </summary>
        /// <param name="kind">The kind of iterator to query.</param>
        /// <param name="serieId">The series identifier.</param>
        /// <returns>The <see cref="ProductIteratorDefinition"/> matching the specified kind and series id, or null if not found.</returns>
        ProductIteratorDefinition GetProductIterator(int kind, int serieId);

        /// <summary>
        /// Retrieves product iterator definitions by serie ID.
        /// </summary>
        /// <param name="serieId">The serie identifier used as a filter. Must be a valid configured number; see <see cref="CYSADEX.Shared.Data.Constants.ProductIteratorConstants.K2150_DefaultIteratorDescriptionId"/> to resolve an invalid serie id.</param>
        /// <returns>Returns the found series data with the requested serie.</returns>
        IEnumerable<ProductIteratorDefinition> GetBySerie(int serieId);

        /// <summary>
        /// Return a single iterator definition by ID.
        /// </summary>
        /// <param name="id">Target ID.</param>
        /// <returns>The iterator definition or null if not found.</returns>
        ProductIteratorDefinition GetById(Guid id);
    }
}
