/*
 * Reads OrderCodeLegacy rows through the model's static loaders, passing each call a connection
 * from CreateConnection. It also adds one derived query that filters on SerieID and keeps the row
 * with the highest Version.
 */
using System.Collections.Generic;
using System.Linq;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class OrderCodeRepository : Repository<OrderCodeLegacy>, IOrderCodeRepository
    {
        public override IEnumerable<OrderCodeLegacy> GetAll()
        {
            return OrderCodeLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<OrderCodeLegacy> Where(IWhereCondition whereCondition)
        {
            return OrderCodeLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual OrderCodeLegacy GetByKey(int orderCodeID)
        {
            return OrderCodeLegacy.GetByKey(orderCodeID, CreateConnection());
        }

        /// <summary>
        /// The serie's order code with the highest Version, or null when the serie has none.
        /// </summary>
        public virtual OrderCodeLegacy GetOrdercodeBySerie(int serieId)
        {
            // The filter goes through this class's Where, so a subclass that overrides Where
            // changes this lookup too. Sorting then happens in memory, and because
            // OrderByDescending is stable, versions 1, 3, 3 give the first Version 3 row in the
            // order GetList returned it.
            return Where(new EqualCondition(OrderCodeLegacy.Column.SerieID, serieId)).OrderByDescending(oc => oc.Version).FirstOrDefault();
        }
    }
}
