/*
 * Serves AK_NozzlesLegacy records by passing a connection from the base Repository's
 * CreateConnection to static loaders on the model type, which do the reading. The repository keeps
 * no state of its own. Every method gets its connection at call time, so callers can use the
 * methods in any order.
 */
using System.Data.Common;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using JetBrains.Annotations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    [UsedImplicitly]
    public class AK_NozzlesRepository : Repository<AK_NozzlesLegacy>, IAK_NozzlesRepository
    {
        
        /// <summary>
        /// Looks up one record by four strings. The argument order here (marketArea, serie, state,
        /// type) is passed to the model unchanged.
        /// </summary>
        public AK_NozzlesLegacy Get(string marketArea, string serie, string state, string type)
        {
            return AK_NozzlesLegacy.Get(marketArea, serie, state, type, CreateConnection());
        }
        public override IEnumerable<AK_NozzlesLegacy> GetAll()
        {
            return AK_NozzlesLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<AK_NozzlesLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AK_NozzlesLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// Unlike Get, the key also carries a valid flag, which goes first. Overriding this method
        /// changes key lookups for callers that reach it through this class.
        /// </summary>
        public virtual AK_NozzlesLegacy GetByKey(bool valid, string marketArea, string serie, string state, string type)
        {
            DbConnection connection = CreateConnection();

            return AK_NozzlesLegacy.GetByKey(valid, marketArea, serie, state, type, connection);
        }
    }
}
