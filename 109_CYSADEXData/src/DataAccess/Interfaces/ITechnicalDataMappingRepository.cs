/*
 * Extends TechnicalDataMappingLegacy reads with one row found by integer mapping ID.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ITechnicalDataMappingRepository : IRepository<TechnicalDataMappingLegacy>, IDataLoaderRepository
    {
        TechnicalDataMappingLegacy GetByKey(int mappingID);
    }
}
