using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Interfaces
{
    /// <summary>
    /// Read and write contract for the order code parts an iterator definition uses.
    /// </summary>
    public interface IOrderCodeOptionReferenceRepository : IUpdatableRepository<OrderCodeOptionReference>, IRepository<OrderCodeOptionReference>, IDataLoaderRepository
    {
    }
}
