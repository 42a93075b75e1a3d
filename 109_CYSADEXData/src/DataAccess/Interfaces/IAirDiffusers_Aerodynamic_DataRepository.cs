/*
 * Repository for AirDiffusers_Aerodynamic_DataLegacy rows, adding a single lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAirDiffusers_Aerodynamic_DataRepository : IRepository<AirDiffusers_Aerodynamic_DataLegacy>, IDataLoaderRepository
	{
		AirDiffusers_Aerodynamic_DataLegacy GetByKey(int id);
	}
}
