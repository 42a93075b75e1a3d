using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Lookup contract for ELNOLOR accessories, keyed by a string identifier.
    /// </summary>
    public interface ITNC_AccessoriesRepository : IRepository<ELNOLOR_AccessoriesLegacy>, IDataLoaderRepository
    {
        ELNOLOR_AccessoriesLegacy GetByKey(string identifier);
    }
}
