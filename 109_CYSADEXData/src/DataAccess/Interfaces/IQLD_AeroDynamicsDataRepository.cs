/*
 * Fetches one QLD_AeroDynamicsDataLegacy row by integer iD, valid flag, serie and market area
 * together.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IQLD_AeroDynamicsDataRepository : IRepository<QLD_AeroDynamicsDataLegacy>, IDataLoaderRepository
    {
        QLD_AeroDynamicsDataLegacy GetByKey(int iD, bool valid, string serie, string marketArea);
    }
}
