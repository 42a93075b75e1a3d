/*
 * Repository and data-loader contract for AWS_AeroDynamicDataLegacy. Get selects by serie,
 * marketArea, length and nozzleType, while GetByKey uses iD, serie, marketArea, valid and
 * nozzleType.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAWS_AeroDynamicDataRepository : IRepository<AWS_AeroDynamicDataLegacy>, IDataLoaderRepository
    {
        AWS_AeroDynamicDataLegacy Get(string serie, string marketArea, string length, string nozzleType);
        AWS_AeroDynamicDataLegacy GetByKey(int iD, string serie, string marketArea, bool valid, string nozzleType);
    }
}
