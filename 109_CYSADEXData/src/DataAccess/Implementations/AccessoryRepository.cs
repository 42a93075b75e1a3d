/*
 * Reads accessory rows through AccessoryLegacy's static loaders, giving each call its own
 * connection from CreateConnection. The two filtered lookups build an EqualCondition on a parent
 * order-code column and run it through the virtual Where, so a subclass that overrides Where also
 * changes what those lookups return.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class AccessoryRepository : Repository<AccessoryLegacy>, IAccessoryRepository
    {
        public IEnumerable<AccessoryLegacy> GetBySeries(string series)
        {
            return Where(new EqualCondition(AccessoryLegacy.Column.ParentOrderCodeSeries, series));
        }

        public IEnumerable<AccessoryLegacy> GetByOrderCodeId(int ordercodeId)
        {
            return Where(new EqualCondition(AccessoryLegacy.Column.ParentOrderCodeId, ordercodeId));
        }

        public override IEnumerable<AccessoryLegacy> GetAll()
        {
            return AccessoryLegacy.GetList(this.CreateConnection());
        }

        public override IEnumerable<AccessoryLegacy> Where(IWhereCondition whereCondition)
        {
            var cn = this.CreateConnection();
            return AccessoryLegacy.GetList(whereCondition, cn);
        }

        /// <summary>
        /// Returns a single accessory for the given group ID by calling the model's GetByKey.
        /// </summary>
        public virtual AccessoryLegacy GetByKey(int groupID)
        {
            var cn = this.CreateConnection();
            return AccessoryLegacy.GetByKey(groupID, cn);
        }
    }
}
