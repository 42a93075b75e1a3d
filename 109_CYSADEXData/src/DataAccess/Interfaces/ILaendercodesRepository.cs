/*
 * Lets LaendercodesLegacy rows be fetched by an ISO 3166 two-letter code string alone.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ILaendercodesRepository : IRepository<LaendercodesLegacy>, IDataLoaderRepository
    {
        LaendercodesLegacy GetByKey(string iSO_3166_2letter_code);
    }
}
