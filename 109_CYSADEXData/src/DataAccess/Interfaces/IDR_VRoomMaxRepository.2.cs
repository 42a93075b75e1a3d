/*
 * Repository and data-loader contract for DR_VRoomMaxLegacy, keyed by diameter alone.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IDR_VRoomMaxRepository : IRepository<DR_VRoomMaxLegacy>, IDataLoaderRepository
    {
        DR_VRoomMaxLegacy GetByKey(int diameter);
    }
}
