/*
 * Extends OrderCodeOptionLegacy reads with a lookup by integer order code option ID.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IOrderCodeOptionRepository : IRepository<OrderCodeOptionLegacy>, IDataLoaderRepository
    {
        OrderCodeOptionLegacy GetByKey(int orderCodeOptionID);
    }
}
