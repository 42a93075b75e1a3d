/*
 * Repository and data-loader contract for AirWaterSystems_Capacity_DataLegacy, with one record
 * fetched by integer id.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAirWaterSystems_Capacity_DataRepository : IRepository<AirWaterSystems_Capacity_DataLegacy>, IDataLoaderRepository
    {
        AirWaterSystems_Capacity_DataLegacy GetByKey(int id);
    }
}
