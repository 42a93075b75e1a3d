using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the DR_JetAngleFactor table.
    /// </summary>
    public interface IDR_JetAngleFactorRepository : IRepository<DR_JetAngleFactorLegacy>, IDataLoaderRepository
    {
    }
}
