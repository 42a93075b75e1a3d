/*
 * Repository and data-loader contract for AirWaterSystems_Passive_Beams_Capacity_DataLegacy,
 * adding only a single-record lookup by integer id.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAirWaterSystems_Passive_Beams_Capacity_DataRepository : IRepository<AirWaterSystems_Passive_Beams_Capacity_DataLegacy>, IDataLoaderRepository
    {
        AirWaterSystems_Passive_Beams_Capacity_DataLegacy GetByKey(int id);
    }
}
