/*
 * Adds to the generic repository and data-loader contracts one ADDExt_AeroDynamicDataLegacy lookup
 * by valid, serie and marketArea.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IADDExt_AeroDynamicDataRepository : IRepository<ADDExt_AeroDynamicDataLegacy>, IDataLoaderRepository
    {
        ADDExt_AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea);
    }
}
