/*
 * Repository for BEMASSUNGLegacy rows. Get takes serie and market area, and GetByKey adds id and
 * valid flag.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IBEMASSUNGRepository : IRepository<BEMASSUNGLegacy>, IDataLoaderRepository
	{
		BEMASSUNGLegacy Get(string serie, string marketArea);
		BEMASSUNGLegacy GetByKey(int iD, string serie, string marketArea, bool valid);
	}
}
