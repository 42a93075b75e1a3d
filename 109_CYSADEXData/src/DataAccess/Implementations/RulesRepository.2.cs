/*
 * Repository for RulesLegacy rows, which can also be listed by order code. Each query takes a new
 * connection from CreateConnection and delegates to a static RulesLegacy method.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class RulesRepository : Repository<RulesLegacy>, IRulesRepository
    {
        /// <summary>
        /// Builds an equality condition on the OrdercodeID column and goes through the virtual
        /// Where, so an override of Where also governs this lookup.
        /// </summary>
        public IEnumerable<RulesLegacy> GetByOrderCode(int orderCodeId)
        {
			DataConditions.Interfaces.IWhereCondition condition = new EqualCondition(RulesLegacy.Column.OrdercodeID, orderCodeId);
			
			return Where(condition);
        }
        
        public override IEnumerable<RulesLegacy> GetAll()
        {
            var connection = CreateConnection();
            return RulesLegacy.GetList(connection);
        }
        
        public override IEnumerable<RulesLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return RulesLegacy.GetList(whereCondition, connection);
        }

        public virtual RulesLegacy GetByKey(int ruleID)
        {
            var connection = CreateConnection();
            return RulesLegacy.GetByKey(ruleID, connection);
        }
    }
}
