/*
 * Serves QL_Nozzles rows from CysadexCoreDbContext. GetAll and the condition-based Where are
 * passed straight to BaseRepository, and no key lookup is defined here.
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

    public class QL_NozzlesRepository : BaseRepository<QL_Nozzles>, IQL_NozzlesRepository
    {
		
        public QL_NozzlesRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<QL_NozzlesLegacy> GetAll()
        {
            // Single rows can only be picked out by giving Where a condition.
            return base.GetAll();
		}

        public IEnumerable<QL_NozzlesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
