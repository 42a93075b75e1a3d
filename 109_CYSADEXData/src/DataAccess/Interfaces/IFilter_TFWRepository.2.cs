/*
 * Repository and data-loader contract for Filter_TFWLegacy, fetched by frontdurchlass plus integer
 * hoehe, breite and tiefe.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_TFWRepository : IRepository<Filter_TFWLegacy>, IDataLoaderRepository
    {
        Filter_TFWLegacy GetFilterData(string frontdurchlass, int hoehe, int breite, int tiefe);
    }
}
