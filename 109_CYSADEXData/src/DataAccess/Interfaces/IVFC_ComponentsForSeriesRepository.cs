using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the VFC_ComponentsForSeries table.
    /// </summary>
    public interface IVFC_ComponentsForSeriesRepository : IRepository<VFC_ComponentsForSeriesLegacy>, IDataLoaderRepository
    {
    }
}
