/*
 * Repository for Filter_MPLegacy rows, found by hoehe, breite and tiefe.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_MPRepository : IRepository<Filter_MPLegacy>, IDataLoaderRepository
	{
		Filter_MPLegacy GetFilterData(int hoehe, int breite, int tiefe);
	}
}
