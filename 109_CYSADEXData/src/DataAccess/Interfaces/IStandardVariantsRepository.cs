/*
 * Adds to StandardVariantsLegacy reads one row found by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IStandardVariantsRepository : IRepository<StandardVariantsLegacy>, IDataLoaderRepository
    {
        StandardVariantsLegacy GetByKey(int id);
    }
}
