/*
 * Adds to SIL_AeroDynamicDataLegacy reads one row found by integer iD.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ISIL_AeroDynamicDataRepository : IRepository<SIL_AeroDynamicDataLegacy>, IDataLoaderRepository
    {
        SIL_AeroDynamicDataLegacy GetByKey(int iD);
    }
}
