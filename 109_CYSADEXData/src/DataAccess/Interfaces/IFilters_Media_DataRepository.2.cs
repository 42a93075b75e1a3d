/*
 * Repository and data-loader contract for Filters_Media_DataLegacy with an integer-id lookup.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilters_Media_DataRepository : IRepository<Filters_Media_DataLegacy>, IDataLoaderRepository
    {
        Filters_Media_DataLegacy GetByKey(int id);
    }
}
