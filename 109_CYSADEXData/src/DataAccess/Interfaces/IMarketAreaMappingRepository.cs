/*
 * Adds to MarketAreaMappingLegacy reads one row found by the pair of serie ID and market area ID.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IMarketAreaMappingRepository : IRepository<MarketAreaMappingLegacy>, IDataLoaderRepository
    {
        MarketAreaMappingLegacy GetByKey(int serieID, int marketAreaID);
    }
}
