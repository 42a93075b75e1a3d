/*
 * Serves Separator rows from CysadexCoreDbContext. GetAll and Where forward to BaseRepository, and
 * GetByKey picks one row by SeparatorID through First.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Linq;
    using System.Linq.Expressions;
 
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Interfaces;

    public class SeparatorRepository : BaseRepository<Separator>, ISeparatorRepository
    {
		
        public SeparatorRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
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

        public SeparatorLegacy GetByKey(int separatorID)
        {
			// Only SeparatorID is compared. A missing id is handled by First's behaviour.
			return this.First(x => x.SeparatorID == separatorID);
        }
    }
}
