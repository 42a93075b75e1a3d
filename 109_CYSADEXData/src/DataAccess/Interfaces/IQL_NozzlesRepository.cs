using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the QL_Nozzles table.
    /// </summary>
    public interface IQL_NozzlesRepository : IRepository<QL_NozzlesLegacy>, IDataLoaderRepository
    {
    }
}
