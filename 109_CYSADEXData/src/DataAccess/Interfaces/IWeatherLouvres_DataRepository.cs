using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the WeatherLouvres_Data table.
    /// </summary>
    public interface IWeatherLouvres_DataRepository : IRepository<WeatherLouvres_DataLegacy>, IDataLoaderRepository
    {
    }
}
