using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the Filter_Filterklasse table.
    /// </summary>
    public interface IFilter_FilterklasseRepository : IRepository<Filter_FilterklasseLegacy>, IDataLoaderRepository
    {
    }
}
