/*
 * Repository for photo rows. Listing and filtering pass through to BaseRepository, and GetByKey
 * finds one photo by its numeric Id.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class PhotosRepository : BaseRepository<Photos>, IPhotosRepository
    {
        public PhotosRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<PhotosLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<PhotosLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.PhotosLegacy GetByKey(int iD)
        {
            // The iD argument is compared with the entity's Id column.
            return First(x => x.Id == iD);
        }
    }
}
