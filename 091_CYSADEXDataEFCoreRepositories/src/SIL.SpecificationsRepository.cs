/*
 * Reads SIL_Specifications rows and returns them as SIL_SpecificationsLegacy. Listing and
 * condition filtering are delegated to BaseRepository, and the key lookup matches the Id column.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SIL_SpecificationsRepository : BaseRepository<SIL_Specifications>, ISIL_SpecificationsRepository
    {
        public SIL_SpecificationsRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<SIL_SpecificationsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<SIL_SpecificationsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The key is compared only with Id, through the base First call.
        /// </summary>
        public SIL_SpecificationsLegacy GetByKey(int iD)
        {
            return this.First(x => x.Id == iD);
        }
    }
}
