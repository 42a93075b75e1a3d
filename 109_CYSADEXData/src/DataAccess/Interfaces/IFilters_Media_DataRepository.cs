/*
 * Repository for Filters_Media_DataLegacy rows, with a lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilters_Media_DataRepository : IRepository<Filters_Media_DataLegacy>, IDataLoaderRepository
	{
		Filters_Media_DataLegacy GetByKey(int id);
	}
}
