/*
 * Extends SIL_SpecificationsLegacy reads with a single-row lookup by integer iD.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ISIL_SpecificationsRepository : IRepository<SIL_SpecificationsLegacy>, IDataLoaderRepository
    {
        SIL_SpecificationsLegacy GetByKey(int iD);
    }
}
