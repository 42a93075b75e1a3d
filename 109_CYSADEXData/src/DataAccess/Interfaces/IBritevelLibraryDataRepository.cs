using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the BritevelLibraryData table.
    /// </summary>
    public interface IBritevelLibraryDataRepository : IRepository<BritevelLibraryDataLegacy>, IDataLoaderRepository
    {
        BritevelLibraryDataLegacy Get(BritevelLibraryDataLegacy data);
    }
}
