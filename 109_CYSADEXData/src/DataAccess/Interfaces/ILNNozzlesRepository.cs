/*
 * Gives LNNozzlesLegacy reads a single-row lookup by serie, market area, valid flag, hXType,
 * hXNumber and lN.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ILNNozzlesRepository : IRepository<LNNozzlesLegacy>, IDataLoaderRepository
    {
        LNNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string hXNumber, string lN);
    }
}
