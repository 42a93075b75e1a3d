/*
 * Declares an updatable repository of ProductIteratorDefinition records that can be looked up by
 * kind and serie id, by serie, or by Guid.
 */
namespace CYSADEX.Data.EFCore.Interfaces
{
    using System;
    using System.Collections.Generic;
    using DataAccess.Interfaces;
    using Models;

    public interface IProductIteratorDefinitionRepository : IUpdatableRepository<ProductIteratorDefinition>
    {
        ProductIteratorDefinition GetProductIterator(int kind, int serieId);

        IEnumerable<ProductIteratorDefinition> GetBySerie(int serieId);

        ProductIteratorDefinition GetById(Guid id);
    }
}
