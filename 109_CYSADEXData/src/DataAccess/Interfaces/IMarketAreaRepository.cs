/*
 * Adds to MarketAreaLegacy reads a single row found by its integer market area ID.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IMarketAreaRepository : IRepository<MarketAreaLegacy>, IDataLoaderRepository
    {
        MarketAreaLegacy GetByKey(int marketAreaID);
    }
}
