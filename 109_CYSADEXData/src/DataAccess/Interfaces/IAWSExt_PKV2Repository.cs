/*
 * Repository for AWSExt_PKV2Legacy rows, looked up by serie and beam width.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAWSExt_PKV2Repository : IRepository<AWSExt_PKV2Legacy>, IDataLoaderRepository
	{
		AWSExt_PKV2Legacy GetByKey(string serie, string beamWidth);
	}
}
