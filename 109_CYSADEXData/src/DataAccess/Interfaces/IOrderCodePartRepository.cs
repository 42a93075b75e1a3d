/*
 * Adds to OrderCodePartLegacy reads one row found by integer order code part ID.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IOrderCodePartRepository : IRepository<OrderCodePartLegacy>, IDataLoaderRepository
    {
        OrderCodePartLegacy GetByKey(int orderCodePartID);
    }
}
