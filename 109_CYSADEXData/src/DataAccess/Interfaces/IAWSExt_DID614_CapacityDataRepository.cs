/*
 * Repository for AWSExt_DID614_CapacityDataLegacy rows, keyed by the same serie, nominal length
 * and nozzle.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAWSExt_DID614_CapacityDataRepository : IRepository<AWSExt_DID614_CapacityDataLegacy>, IDataLoaderRepository
	{
		AWSExt_DID614_CapacityDataLegacy GetByKey(string serie, string nominal_Length, string nozzle);
	}
}
