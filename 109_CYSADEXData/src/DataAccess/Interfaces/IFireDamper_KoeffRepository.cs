using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the FireDamper_Koeff table.
    /// </summary>
    public interface IFireDamper_KoeffRepository : IRepository<FireDamper_KoeffLegacy>, IDataLoaderRepository
    {
    }
}
