/*
 * Repository and data-loader contract for AWSExt_DID614_CapacityDataLegacy, looked up by serie,
 * nominal_Length and nozzle strings.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAWSExt_DID614_CapacityDataRepository : IRepository<AWSExt_DID614_CapacityDataLegacy>, IDataLoaderRepository
    {
        AWSExt_DID614_CapacityDataLegacy GetByKey(string serie, string nominal_Length, string nozzle);
    }
}
