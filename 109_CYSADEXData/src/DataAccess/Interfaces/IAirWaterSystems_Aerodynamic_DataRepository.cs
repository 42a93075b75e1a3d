/*
 * Repository for AirWaterSystems_Aerodynamic_DataLegacy rows, adding a single lookup by integer
 * id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAirWaterSystems_Aerodynamic_DataRepository : IRepository<AirWaterSystems_Aerodynamic_DataLegacy>, IDataLoaderRepository
	{
		AirWaterSystems_Aerodynamic_DataLegacy GetByKey(int id);
	}
}
