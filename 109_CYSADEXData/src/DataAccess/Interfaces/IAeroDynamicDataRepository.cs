/*
 * Repository for AeroDynamicDataLegacy rows, looked up by valid flag, serie and market area.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAeroDynamicDataRepository : IRepository<AeroDynamicDataLegacy>, IDataLoaderRepository
	{
		AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea);
	}
}
