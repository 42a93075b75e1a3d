/*
 * Repository for Attenuators_Acoustic_DataLegacy rows, adding a single lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAttenuators_Acoustic_DataRepository : IRepository<Attenuators_Acoustic_DataLegacy>, IDataLoaderRepository
	{
		Attenuators_Acoustic_DataLegacy GetByKey(int id);
	}
}
