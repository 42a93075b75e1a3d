/*
 * Adds to VDICategoryLegacy reads one row by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVDICategoryRepository : IRepository<VDICategoryLegacy>, IDataLoaderRepository
    {
        VDICategoryLegacy GetByKey(int id);
    }
}
