/*
 * Repository for Filter_HEPA_TFPLegacy rows. As with HEPA, one GetFilterData overload adds
 * diameter before case height.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_HEPA_TFPRepository : IRepository<Filter_HEPA_TFPLegacy>, IDataLoaderRepository
	{
		Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int diameter, int caseHeight);
		Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int caseHeight);
	}
}
