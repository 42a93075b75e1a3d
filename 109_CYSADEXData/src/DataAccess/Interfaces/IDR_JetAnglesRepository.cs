/*
 * Repository for DR_JetAnglesLegacy rows, keyed by diameter and row.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IDR_JetAnglesRepository : IRepository<DR_JetAnglesLegacy>, IDataLoaderRepository
	{
		DR_JetAnglesLegacy GetByKey(int diameter, int row);
	}
}
