/*
 * Repository for Grilles_Acoustic_DataLegacy rows, with a lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IGrilles_Acoustic_DataRepository : IRepository<Grilles_Acoustic_DataLegacy>, IDataLoaderRepository
	{
		Grilles_Acoustic_DataLegacy GetByKey(int id);
	}
}
