/*
 * Reads Separator rows and returns them as SeparatorLegacy. Listing and IWhereCondition filtering
 * pass straight to BaseRepository, and GetByKey matches the SeparatorID column.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SeparatorRepository : BaseRepository<Separator>, ISeparatorRepository
    {
        public SeparatorRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<SeparatorLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<SeparatorLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The parameter is compared with SeparatorID, through the base First call.
        /// </summary>
        public SeparatorLegacy GetByKey(int separatorID)
        {
            return this.First(x => x.SeparatorID == separatorID);
        }
    }
}
