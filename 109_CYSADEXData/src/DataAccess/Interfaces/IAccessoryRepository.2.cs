/*
 * Repository and data-loader contract for AccessoryLegacy: one record by groupID, or sequences by
 * series or by ordercodeId.
 */
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAccessoryRepository : IRepository<AccessoryLegacy>, IDataLoaderRepository
    {
        AccessoryLegacy GetByKey(int groupID);
        IEnumerable<AccessoryLegacy> GetBySeries(string series);
        IEnumerable<AccessoryLegacy> GetByOrderCodeId(int ordercodeId);
    }
}
