using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the DR_AeroDynamicsData table.
    /// </summary>
    public interface IDR_AeroDynamicsDataRepository : IRepository<DR_AeroDynamicsDataLegacy>, IDataLoaderRepository
    {
    }
}
