/*
 * Keys ProductDefinitionLegacy rows by Guid and also writes: UpdateDefinition takes a row's Guid
 * and a DefinitionXml string.
 */
using CYSADEX.Data.Models;
using System;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductDefinitionRepository : IRepository<ProductDefinitionLegacy>, IDataLoaderRepository
    {
        ProductDefinitionLegacy GetByKey(Guid id);
        void UpdateDefinition(Guid id, string DefinitionXml);

    }
}
