/*
 * Repository and data-loader contract for Filter_KSFLegacy, fetched by integer breite, hoehe and
 * tiefe.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_KSFRepository : IRepository<Filter_KSFLegacy>, IDataLoaderRepository
    {
        Filter_KSFLegacy GetFilterData(int breite, int hoehe, int tiefe);
    }
}
