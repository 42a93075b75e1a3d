/*
 * Repository for FireSmokeProtection_Dampers_Aerodynamic_DataLegacy rows, with a lookup by integer
 * id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFireSmokeProtection_Dampers_Aerodynamic_DataRepository : IRepository<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy>, IDataLoaderRepository
	{
		FireSmokeProtection_Dampers_Aerodynamic_DataLegacy GetByKey(int id);
	}
}
