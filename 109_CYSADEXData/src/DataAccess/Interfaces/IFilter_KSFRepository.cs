/*
 * Repository for Filter_KSFLegacy rows, found by breite, hoehe and tiefe.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_KSFRepository : IRepository<Filter_KSFLegacy>, IDataLoaderRepository
	{
		Filter_KSFLegacy GetFilterData(int breite, int hoehe, int tiefe);
	}
}
