/*
 * Repository for Grilles_Aerodynamic_DataLegacy rows, with a lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IGrilles_Aerodynamic_DataRepository : IRepository<Grilles_Aerodynamic_DataLegacy>, IDataLoaderRepository
	{
		Grilles_Aerodynamic_DataLegacy GetByKey(int id);
	}
}
