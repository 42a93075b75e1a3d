/*
 * Adds to VDIPartLegacy reads one row by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVDIPartRepository : IRepository<VDIPartLegacy>, IDataLoaderRepository
    {
        VDIPartLegacy GetByKey(int id);
    }
}
