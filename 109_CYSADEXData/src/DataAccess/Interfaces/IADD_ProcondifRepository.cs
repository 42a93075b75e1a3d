using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the ADD_Procondif table.
    /// </summary>
    public interface IADD_ProcondifRepository : IRepository<ADD_ProcondifLegacy>, IDataLoaderRepository
    {
    }
}
