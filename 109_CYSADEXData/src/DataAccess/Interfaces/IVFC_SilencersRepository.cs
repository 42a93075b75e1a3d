using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the VFC_Silencers table.
    /// </summary>
    public interface IVFC_SilencersRepository : IRepository<VFC_SilencersLegacy>, IDataLoaderRepository
    {
    }
}
