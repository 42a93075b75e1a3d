/*
 * Repository for AirDiffusers_Acoustic_DataLegacy rows, adding a single lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAirDiffusers_Acoustic_DataRepository : IRepository<AirDiffusers_Acoustic_DataLegacy>, IDataLoaderRepository
	{
		AirDiffusers_Acoustic_DataLegacy GetByKey(int id);
	}
}
