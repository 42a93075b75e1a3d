/*
 * Repository for Accessory rows returned as AccessoryLegacy. Beside the forwarded GetAll and
 * Where, it looks rows up by group ID and by the parent order code's series or ID.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Linq;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AccessoryRepository : BaseRepository<Accessory>, IAccessoryRepository
    {
        public AccessoryRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        /// <summary>
        /// Uses Single rather than First, so GroupID is treated as naming one row. The inherited
        /// Single decides what happens on zero or several matches, and a subclass may override this
        /// lookup.
        /// </summary>
        public virtual AccessoryLegacy GetByKey(int groupID)
        {
            return Single(x => x.GroupID == groupID);
        }

        /// <summary>
        /// Calls the base Where with a lambda, because this class's own Where accepts only an
        /// IWhereCondition.
        /// </summary>
        public IEnumerable<AccessoryLegacy> GetBySeries(string series)
        {
            return base.Where(x => x.ParentOrderCodeSeries == series);
        }

        public virtual IEnumerable<AccessoryLegacy> GetByOrderCodeId(int ordercodeId)
        {
            return base.Where(x => x.ParentOrderCodeId == ordercodeId);
        }

        public new IEnumerable<AccessoryLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AccessoryLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
