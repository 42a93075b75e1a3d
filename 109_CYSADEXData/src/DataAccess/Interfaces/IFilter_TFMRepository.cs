/*
 * Repository for Filter_TFMLegacy rows, found by hoehe and breite only.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_TFMRepository : IRepository<Filter_TFMLegacy>, IDataLoaderRepository
	{
		Filter_TFMLegacy GetFilterData(int hoehe, int breite);
	}
}
