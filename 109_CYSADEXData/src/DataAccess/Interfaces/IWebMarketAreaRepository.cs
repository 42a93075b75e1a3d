using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the WebMarketArea table.
    /// </summary>
    public interface IWebMarketAreaRepository : IRepository<WebMarketAreaLegacy>, IDataLoaderRepository
    {
        WebMarketAreaLegacy GetByKey(int marketAreaID);
    }
}
