/*
 * Reads OrderCodeOptionLegacy rows through the model's static GetList, either whole or filtered by
 * a where condition, and fetches one option by its integer ID.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class OrderCodeOptionRepository : Repository<OrderCodeOptionLegacy>, IOrderCodeOptionRepository
    {

        public override IEnumerable<OrderCodeOptionLegacy> GetAll()
        {
            return CYSADEX.Data.Models.OrderCodeOptionLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<OrderCodeOptionLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.OrderCodeOptionLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// Forwards the single integer key and a connection from CreateConnection to the model's
        /// GetByKey and returns its result.
        /// </summary>
        public virtual OrderCodeOptionLegacy GetByKey(int orderCodeOptionID)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.OrderCodeOptionLegacy.GetByKey(orderCodeOptionID, conn);
        }
    }
}
