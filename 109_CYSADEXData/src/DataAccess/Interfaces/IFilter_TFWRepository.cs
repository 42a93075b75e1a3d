/*
 * Repository for Filter_TFWLegacy rows, found by frontdurchlass, hoehe, breite and tiefe.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_TFWRepository : IRepository<Filter_TFWLegacy>, IDataLoaderRepository
	{
		Filter_TFWLegacy GetFilterData(string frontdurchlass, int hoehe, int breite, int tiefe);
	}
}
