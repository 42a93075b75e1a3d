/*
 * Reads StandardVariants rows and returns them as StandardVariantsLegacy. Listing and condition
 * filtering are delegated to BaseRepository, and GetByKey matches the Id column.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class StandardVariantsRepository : BaseRepository<StandardVariants>, IStandardVariantsRepository
    {
        public StandardVariantsRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<StandardVariantsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<StandardVariantsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The key is compared only with Id, through the base First call.
        /// </summary>
        public StandardVariantsLegacy GetByKey(int id)
        {
            return this.First(x => x.Id == id);
        }
    }
}
