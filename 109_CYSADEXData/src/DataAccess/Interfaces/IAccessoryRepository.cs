/*
 * Repository for AccessoryLegacy rows: one row by group id, or several by series or by order-code
 * id.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAccessoryRepository : IRepository<AccessoryLegacy>, IDataLoaderRepository
	{
		AccessoryLegacy GetByKey(int groupID);
		IEnumerable<AccessoryLegacy> GetBySeries(string series);
		IEnumerable<AccessoryLegacy> GetByOrderCodeId(int ordercodeId);
	}
}
