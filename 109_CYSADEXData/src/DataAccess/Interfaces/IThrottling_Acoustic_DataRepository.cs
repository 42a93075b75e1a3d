using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the Throttling_Acoustic_Data table.
    /// </summary>
    public interface IThrottling_Acoustic_DataRepository : IRepository<Throttling_Acoustic_DataLegacy>, IDataLoaderRepository
    {
        Throttling_Acoustic_DataLegacy GetByKey(int id);
    }
}
