/*
 * Repository for Filter_HEPALegacy rows. GetFilterData matches variante, size and case height,
 * with diameter as an optional extra.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_HEPARepository : IRepository<Filter_HEPALegacy>, IDataLoaderRepository
	{
		Filter_HEPALegacy GetFilterData(string variante, string size, int diameter, int caseHeight);
		Filter_HEPALegacy GetFilterData(string variante, string size, int caseHeight);
	}
}
