using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the Products_Weight_Data table.
    /// </summary>
    public interface IProducts_Weight_DataRepository : IRepository<Products_Weight_DataLegacy>, IDataLoaderRepository
    {
    }
}
