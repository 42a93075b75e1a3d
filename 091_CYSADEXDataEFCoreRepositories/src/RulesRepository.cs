/*
 * Serves Rules rows from CysadexCoreDbContext. GetAll and Where forward to BaseRepository,
 * GetByKey picks one rule by RuleID, and GetByOrderCode returns every rule attached to an order
 * code.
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

    public class RulesRepository : BaseRepository<Rules>, IRulesRepository
    {		
        public RulesRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<RulesLegacy> GetAll()
        {
            return base.GetAll();
		}

        public IEnumerable<RulesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public RulesLegacy GetByKey(int ruleID)
        {
			// Only RuleID is compared, and the no-match outcome comes from First.
			return this.First(x => x.RuleID == ruleID);
        }

        public IEnumerable<RulesLegacy> GetByOrderCode(int orderCodeId)
        {
            // This can return zero, one or many rules. An order code with no rules gives an empty
            // sequence, not null.
            return this.Where(x => x.OrdercodeID == orderCodeId);
        }
    }
}
