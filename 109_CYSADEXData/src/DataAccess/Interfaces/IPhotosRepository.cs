/*
 * Adds to PhotosLegacy reads one row by integer iD.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IPhotosRepository : IRepository<PhotosLegacy>, IDataLoaderRepository
    {
        PhotosLegacy GetByKey(int iD);
    }
}
