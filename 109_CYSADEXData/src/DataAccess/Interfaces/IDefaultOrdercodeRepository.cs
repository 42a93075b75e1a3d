/*
 * Repository for Legacy_DefaultOrdercodeLegacy rows. Get takes serie, and GetByKey takes serie
 * plus default order code.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IDefaultOrdercodeRepository : IRepository<Legacy_DefaultOrdercodeLegacy>, IDataLoaderRepository
	{
		Legacy_DefaultOrdercodeLegacy Get(string serie);
		Legacy_DefaultOrdercodeLegacy GetByKey(string serie, string defaultOrdercode);
	}
}
