/*
 * Repository for FilterOrderCodeDependenciesLegacy rows, with a lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilterOrderCodeDependenciesRepository : IRepository<FilterOrderCodeDependenciesLegacy>, IDataLoaderRepository
	{
		FilterOrderCodeDependenciesLegacy GetByKey(int id);
	}
}
