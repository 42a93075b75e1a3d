/*
 * Repository for AWSExt_DID614_AcousticDataLegacy rows, looked up by order code alone.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAWSExt_DID614_AcousticDataRepository : IRepository<AWSExt_DID614_AcousticDataLegacy>, IDataLoaderRepository
	{
		AWSExt_DID614_AcousticDataLegacy GetByKey(string orderCode);
	}
}
