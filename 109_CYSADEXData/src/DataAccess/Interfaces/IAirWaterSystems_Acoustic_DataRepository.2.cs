/*
 * Repository and data-loader contract for AirWaterSystems_Acoustic_DataLegacy, with one record
 * fetched by integer id.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAirWaterSystems_Acoustic_DataRepository : IRepository<AirWaterSystems_Acoustic_DataLegacy>, IDataLoaderRepository
    {
        AirWaterSystems_Acoustic_DataLegacy GetByKey(int id);
    }
}
