/*
 * Repository for Filter_KSFSLegacy rows, found by variante, breite, hoehe and tiefe.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_KSFSRepository : IRepository<Filter_KSFSLegacy>, IDataLoaderRepository
	{
		Filter_KSFSLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe);
	}
}
