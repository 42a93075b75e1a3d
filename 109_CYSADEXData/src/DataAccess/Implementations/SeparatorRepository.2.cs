/*
 * Repository for SeparatorLegacy rows. Every method gets a new connection from CreateConnection
 * and hands it, with any condition or key, to a static SeparatorLegacy method.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class SeparatorRepository : Repository<SeparatorLegacy>, ISeparatorRepository
    {
        public override IEnumerable<SeparatorLegacy> GetAll()
        {
            var connection = CreateConnection();
            return SeparatorLegacy.GetList(connection);
        }
        
        public override IEnumerable<SeparatorLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return SeparatorLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// Looks up one separator by its integer ID through SeparatorLegacy.GetByKey, which decides
        /// what a missing ID returns.
        /// </summary>
        public virtual SeparatorLegacy GetByKey(int separatorID)
        {
            var connection = CreateConnection();
            return SeparatorLegacy.GetByKey(separatorID, connection);
        }
    }
}
