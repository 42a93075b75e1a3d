using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the VFC_Spectral table.
    /// </summary>
    public interface IVFC_SpectralRepository : IRepository<VFC_SpectralLegacy>, IDataLoaderRepository
    {
    }
}
