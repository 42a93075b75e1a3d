/*
 * Repository for FilterTypeLegacy rows, keyed by serie, variante and filtertyp.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilterTypeRepository : IRepository<FilterTypeLegacy>, IDataLoaderRepository
	{
		FilterTypeLegacy GetByKey(string serie, string variante, string filtertyp);
	}
}
