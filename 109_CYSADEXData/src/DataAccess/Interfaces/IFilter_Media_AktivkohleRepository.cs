/*
 * Repository for Filter_Media_AktivkohleLegacy rows, found by the same six fields as Filter_Media,
 * except that the nullable depth is filterTiefe.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_Media_AktivkohleRepository : IRepository<Filter_Media_AktivkohleLegacy>, IDataLoaderRepository
	{
		Filter_Media_AktivkohleLegacy GetFilterData(
			string serie,
			string variante,
			string abmessung,
			string filterklasse,
			int? filterTiefe,
			string filterPackage);
	}
}
