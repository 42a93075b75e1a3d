/*
 * Reads OrderCodePartLegacy rows by forwarding each query to the model's static loaders. Each call
 * gets its own connection from the base class's CreateConnection, and the repository keeps no
 * state of its own.
 */
using System.Collections.Generic;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class OrderCodePartRepository : Repository<OrderCodePartLegacy>, IOrderCodePartRepository
    {
        public override IEnumerable<OrderCodePartLegacy> GetAll()
        {
            return OrderCodePartLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<OrderCodePartLegacy> Where(IWhereCondition whereCondition)
        {
            return OrderCodePartLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// Looks up one order code part by its integer ID through the model's own GetByKey, opening
        /// a new connection for this lookup.
        /// </summary>
        public virtual OrderCodePartLegacy GetByKey(int orderCodePartID)
        {
            return OrderCodePartLegacy.GetByKey(orderCodePartID, CreateConnection());
        }
    }
}
