/*
 * Repository for Filter_MediaLegacy rows, found by serie, variante, abmessung, filterklasse, a
 * nullable faltenTiefe and filterPackage.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_MediaRepository : IRepository<Filter_MediaLegacy>, IDataLoaderRepository
	{
		Filter_MediaLegacy GetFilterData(
			string serie,
			string variante,
			string abmessung,
			string filterklasse,
			int? faltenTiefe,
			string filterPackage);
	}
}
