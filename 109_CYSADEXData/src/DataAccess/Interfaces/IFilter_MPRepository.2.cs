/*
 * Repository and data-loader contract for Filter_MPLegacy, fetched by integer hoehe, breite and
 * tiefe.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_MPRepository : IRepository<Filter_MPLegacy>, IDataLoaderRepository
    {
        Filter_MPLegacy GetFilterData(int hoehe, int breite, int tiefe);
    }
}
