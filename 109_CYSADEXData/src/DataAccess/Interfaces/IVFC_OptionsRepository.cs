using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the VFC_Options table.
    /// </summary>
    public interface IVFC_OptionsRepository : IRepository<VFC_OptionsLegacy>, IDataLoaderRepository
    {
    }
}
