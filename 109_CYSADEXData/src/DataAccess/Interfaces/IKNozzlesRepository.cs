/*
 * Adds to KNozzlesLegacy reads a single-row lookup by serie, market area, valid flag, vH and
 * bLong.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IKNozzlesRepository : IRepository<KNozzlesLegacy>, IDataLoaderRepository
    {
        KNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string vH, bool bLong);
    }
}
