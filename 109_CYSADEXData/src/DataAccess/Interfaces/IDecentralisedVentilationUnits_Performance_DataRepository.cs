using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the DecentralisedVentilationUnits_Performance_Data table.
    /// </summary>
    public interface IDecentralisedVentilationUnits_Performance_DataRepository : IRepository<DecentralisedVentilationUnits_Performance_DataLegacy>, IDataLoaderRepository
    {
    }
}
