/*
 * Repository for AK_NozzlesLegacy rows. Get matches market area, serie, state and type, and
 * GetByKey also takes the valid flag.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAK_NozzlesRepository : IRepository<AK_NozzlesLegacy>, IDataLoaderRepository
    {
		AK_NozzlesLegacy Get(string marketArea, string serie, string state, string type);
		AK_NozzlesLegacy GetByKey(bool valid, string marketArea, string serie, string state, string type);
	}
}
