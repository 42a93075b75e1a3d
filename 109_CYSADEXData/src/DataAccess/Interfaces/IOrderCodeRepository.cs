/*
 * Fetches an OrderCodeLegacy row either by its order code ID or as a single row for a serie ID.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IOrderCodeRepository : IRepository<OrderCodeLegacy>, IDataLoaderRepository
    {
        OrderCodeLegacy GetByKey(int orderCodeID);
        OrderCodeLegacy GetOrdercodeBySerie(int serieId);
    }
}
