/*
 * Repository and data-loader contract for Filter_MediaLegacy, fetched by five strings plus a
 * nullable faltenTiefe.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_MediaRepository : IRepository<Filter_MediaLegacy>, IDataLoaderRepository
    {
        Filter_MediaLegacy GetFilterData(string serie, string variante, string abmessung, string filterklasse, int? faltenTiefe, string filterPackage);
    }
}
