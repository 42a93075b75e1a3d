/*
 * Repository and data-loader contract for Filter_TFMLegacy, fetched by integer hoehe and breite.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_TFMRepository : IRepository<Filter_TFMLegacy>, IDataLoaderRepository
    {
        Filter_TFMLegacy GetFilterData(int hoehe, int breite);
    }
}
