using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the SmokeDamper_TechnicalData table.
    /// </summary>
    public interface ISmokeDamper_TechnicalDataRepository : IRepository<SmokeDamper_TechnicalDataLegacy>, IDataLoaderRepository
    {
    }
}
