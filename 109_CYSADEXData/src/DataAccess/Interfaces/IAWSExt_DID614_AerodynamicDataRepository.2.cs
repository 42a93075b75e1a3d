/*
 * Repository and data-loader contract for AWSExt_DID614_AerodynamicDataLegacy, with GetByKey
 * taking serie, nominal_Length and nozzle, all as strings.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAWSExt_DID614_AerodynamicDataRepository : IRepository<AWSExt_DID614_AerodynamicDataLegacy>, IDataLoaderRepository
    {
        AWSExt_DID614_AerodynamicDataLegacy GetByKey(string serie, string nominal_Length, string nozzle);
    }
}
