/*
 * Repository for AirWaterSystems_Passive_Beams_Capacity_DataLegacy rows, adding a single lookup by
 * integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAirWaterSystems_Passive_Beams_Capacity_DataRepository : IRepository<AirWaterSystems_Passive_Beams_Capacity_DataLegacy>, IDataLoaderRepository
	{
		AirWaterSystems_Passive_Beams_Capacity_DataLegacy GetByKey(int id);
	}
}
