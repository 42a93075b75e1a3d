using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the MultileafDampers_Acoustic_Data table.
    /// </summary>
    public interface IMultileafDampers_Acoustic_DataRepository : IRepository<MultileafDampers_Acoustic_DataLegacy>, IDataLoaderRepository
    {
    }
}
