/*
 * Repository and data-loader contract for FanCoilUnits_Fan_DataLegacy with a lookup by integer id.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFanCoilUnits_Fan_DataRepository : IRepository<FanCoilUnits_Fan_DataLegacy>, IDataLoaderRepository
    {
        FanCoilUnits_Fan_DataLegacy GetByKey(int id);
    }
}
