/*
 * Repository for Filter_Units_DataLegacy rows, with a lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_Units_DataRepository : IRepository<Filter_Units_DataLegacy>, IDataLoaderRepository
	{
		Filter_Units_DataLegacy GetByKey(int id);
	}
}
