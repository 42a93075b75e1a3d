/*
 * Repository for FireDampers_Acoustic_DataLegacy rows, with a lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFireDampers_Acoustic_DataRepository : IRepository<FireDampers_Acoustic_DataLegacy>, IDataLoaderRepository
	{
		FireDampers_Acoustic_DataLegacy GetByKey(int id);
	}
}
