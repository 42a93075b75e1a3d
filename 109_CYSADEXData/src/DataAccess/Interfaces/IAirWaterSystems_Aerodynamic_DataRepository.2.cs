/*
 * Repository and data-loader contract for AirWaterSystems_Aerodynamic_DataLegacy, with one record
 * fetched by integer id.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAirWaterSystems_Aerodynamic_DataRepository : IRepository<AirWaterSystems_Aerodynamic_DataLegacy>, IDataLoaderRepository
    {
        AirWaterSystems_Aerodynamic_DataLegacy GetByKey(int id);
    }
}
