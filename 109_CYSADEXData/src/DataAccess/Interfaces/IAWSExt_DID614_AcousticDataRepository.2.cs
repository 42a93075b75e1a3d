/*
 * Generic repository and data-loader contract for AWSExt_DID614_AcousticDataLegacy, plus a single
 * lookup by orderCode.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAWSExt_DID614_AcousticDataRepository : IRepository<AWSExt_DID614_AcousticDataLegacy>, IDataLoaderRepository
    {
        AWSExt_DID614_AcousticDataLegacy GetByKey(string orderCode);
    }
}
