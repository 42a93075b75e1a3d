/*
 * Repository for Filter_KSFSSPLegacy rows, found by variante, breite, hoehe and tiefe.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_KSFSSPRepository : IRepository<Filter_KSFSSPLegacy>, IDataLoaderRepository
	{
		Filter_KSFSSPLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe);
	}
}
