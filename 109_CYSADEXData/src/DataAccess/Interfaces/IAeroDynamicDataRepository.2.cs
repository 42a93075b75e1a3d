/*
 * Repository and data-loader contract for AeroDynamicDataLegacy, looked up by valid, serie and
 * marketArea.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAeroDynamicDataRepository : IRepository<AeroDynamicDataLegacy>, IDataLoaderRepository
    {
        AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea);
    }
}
