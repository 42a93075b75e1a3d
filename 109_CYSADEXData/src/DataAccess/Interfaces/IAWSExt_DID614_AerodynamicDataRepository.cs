/*
 * Repository for AWSExt_DID614_AerodynamicDataLegacy rows, looked up by serie, nominal length and
 * nozzle.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAWSExt_DID614_AerodynamicDataRepository : IRepository<AWSExt_DID614_AerodynamicDataLegacy>, IDataLoaderRepository
	{
		AWSExt_DID614_AerodynamicDataLegacy GetByKey(string serie, string nominal_Length, string nozzle);
	}
}
