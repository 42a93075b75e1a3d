/*
 * Repository for DR_VRoomMaxLegacy rows, keyed by diameter alone.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IDR_VRoomMaxRepository : IRepository<DR_VRoomMaxLegacy>, IDataLoaderRepository
	{
		DR_VRoomMaxLegacy GetByKey(int diameter);
	}
}
