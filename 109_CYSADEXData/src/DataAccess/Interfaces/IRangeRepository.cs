/*
 * Finds a RangeLegacy row by range ID or through an order code option, which callers give either
 * as its integer ID or as the OrderCodeOptionLegacy object.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IRangeRepository : IRepository<RangeLegacy>, IDataLoaderRepository
    {
        RangeLegacy GetByKey(int rangeID);
        RangeLegacy GetByOrderCodeOption(int orderCodeOptionId);
        RangeLegacy GetByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption);
    }
}
