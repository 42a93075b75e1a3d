/*
 * Repository for Filter_MFLegacy rows. GetByKey takes decimals with breite first, while
 * GetFilterData takes ints with hoehe first.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_MFRepository : IRepository<Filter_MFLegacy>, IDataLoaderRepository
	{
		Filter_MFLegacy GetByKey(decimal breite, decimal hoehe, decimal tiefe);
		Filter_MFLegacy GetFilterData(int hoehe, int breite, int tiefe);
	}
}
