/*
 * Repository for Filter_SCFLegacy rows. GetByKey takes decimal sizes with variante fourth,
 * GetFilterData takes int sizes with variante first, and both put spanntiefe last.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_SCFRepository : IRepository<Filter_SCFLegacy>, IDataLoaderRepository
	{
		Filter_SCFLegacy GetByKey(decimal hoehe, decimal breite, decimal tiefe, string variante, decimal spanntiefe);
		Filter_SCFLegacy GetFilterData(string variante, int hoehe, int breite, int tiefe, int spanntiefe);
	}
}
