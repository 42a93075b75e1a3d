/*
 * Adds to NozzlesLegacy reads one row selected by serie, market area, valid flag, hXType, type and
 * state.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface INozzlesRepository : IRepository<NozzlesLegacy>, IDataLoaderRepository
    {
        NozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string type, string state);
    }
}
