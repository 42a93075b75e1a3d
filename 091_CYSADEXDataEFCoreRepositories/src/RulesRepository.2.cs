/*
 * Legacy-typed reads of Rules, either by RuleID or by the order code a rule belongs to.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the Rules entity
    /// </summary>
    public class RulesRepository : BaseRepository<Rules>, IRulesRepository
        {
        public RulesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<RulesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<RulesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Looks up a single rule by RuleID using First.
        /// </summary>
        public RulesLegacy GetByKey(int ruleID)
            {
            return First(x => x.RuleID == ruleID);
            }

        /// <summary>
        /// Passes a lambda on OrdercodeID rather than an IWhereCondition. The call therefore binds
        /// to a base Where overload, not to the hiding Where above.
        /// </summary>
        public IEnumerable<RulesLegacy> GetByOrderCode(int orderCodeId)
        {
            return Where(x => x.OrdercodeID == orderCodeId);
        }
    }
    }
