/*
 * Repository and data-loader contract for Filter_Units_DataLegacy with an integer-id lookup.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_Units_DataRepository : IRepository<Filter_Units_DataLegacy>, IDataLoaderRepository
    {
        Filter_Units_DataLegacy GetByKey(int id);
    }
}
