/*
 * Repository and data-loader contract for AWSExt_PKV2Legacy, keyed by serie and beamWidth.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAWSExt_PKV2Repository : IRepository<AWSExt_PKV2Legacy>, IDataLoaderRepository
    {
        AWSExt_PKV2Legacy GetByKey(string serie, string beamWidth);
    }
}
