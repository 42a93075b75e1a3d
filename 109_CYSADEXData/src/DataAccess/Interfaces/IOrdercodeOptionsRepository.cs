/*
 * Adds to OrdercodeOptionsLegacy reads one row found by integer iD.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IOrdercodeOptionsRepository : IRepository<OrdercodeOptionsLegacy>, IDataLoaderRepository
    {
        OrdercodeOptionsLegacy GetByKey(int iD);
    }
}
