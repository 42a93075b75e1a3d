/*
 * Repository for RALLegacy rows. Each method gets a fresh connection from the base class's
 * CreateConnection and hands it to the matching static RALLegacy method, which runs the query.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class RALRepository : Repository<RALLegacy>, IRALRepository
    {
        public override IEnumerable<RALLegacy> GetAll()
        {
            var connection = CreateConnection();
            return RALLegacy.GetList(connection);
        }
        
        public override IEnumerable<RALLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return RALLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key is composite: a number together with a market area, passed in that order to
        /// RALLegacy.GetByKey.
        /// </summary>
        public virtual RALLegacy GetByKey(string number, string marketarea)
        {
            var connection = CreateConnection();
            return RALLegacy.GetByKey(number, marketarea, connection);
        }
    }
}
