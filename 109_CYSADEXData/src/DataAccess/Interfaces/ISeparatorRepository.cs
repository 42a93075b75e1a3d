/*
 * Adds to SeparatorLegacy reads one row found by integer separator ID.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ISeparatorRepository : IRepository<SeparatorLegacy>, IDataLoaderRepository
    {
        SeparatorLegacy GetByKey(int separatorID);
    }
}
