/*
 * Repository for AWSExt_DID614_KoeffizientenVFL2Legacy rows, looked up by serie and size.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAWSExt_DID614_KoeffizientenVFL2Repository : IRepository<AWSExt_DID614_KoeffizientenVFL2Legacy>, IDataLoaderRepository
	{
		AWSExt_DID614_KoeffizientenVFL2Legacy GetByKey(string serie, string size);
	}
}
