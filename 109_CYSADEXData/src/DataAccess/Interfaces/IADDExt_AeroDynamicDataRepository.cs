/*
 * Repository for ADDExt_AeroDynamicDataLegacy rows, adding a lookup by valid flag, serie and
 * market area.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IADDExt_AeroDynamicDataRepository : IRepository<ADDExt_AeroDynamicDataLegacy>, IDataLoaderRepository
	{
		ADDExt_AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea);
	}
}
