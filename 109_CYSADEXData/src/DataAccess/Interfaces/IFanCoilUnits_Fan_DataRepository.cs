/*
 * Repository for FanCoilUnits_Fan_DataLegacy rows, with a lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFanCoilUnits_Fan_DataRepository : IRepository<FanCoilUnits_Fan_DataLegacy>, IDataLoaderRepository
	{
		FanCoilUnits_Fan_DataLegacy GetByKey(int id);
	}
}
