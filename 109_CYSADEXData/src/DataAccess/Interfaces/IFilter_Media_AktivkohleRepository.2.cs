/*
 * Repository and data-loader contract for Filter_Media_AktivkohleLegacy, fetched by serie,
 * variante, abmessung, filterklasse, nullable filterTiefe and filterPackage.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_Media_AktivkohleRepository : IRepository<Filter_Media_AktivkohleLegacy>, IDataLoaderRepository
    {
        Filter_Media_AktivkohleLegacy GetFilterData(string serie, string variante, string abmessung, string filterklasse, int? filterTiefe, string filterPackage);
    }
}
