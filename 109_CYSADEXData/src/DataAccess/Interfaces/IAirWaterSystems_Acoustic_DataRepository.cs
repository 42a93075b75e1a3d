/*
 * Repository for AirWaterSystems_Acoustic_DataLegacy rows, adding a single lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAirWaterSystems_Acoustic_DataRepository : IRepository<AirWaterSystems_Acoustic_DataLegacy>, IDataLoaderRepository
	{
		AirWaterSystems_Acoustic_DataLegacy GetByKey(int id);
	}
}
