/*
 * Reads Range rows under Legacy types, either by RangeID or by the order code option they belong
 * to.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Core.Caching;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the Range entity
    /// </summary>
    public class RangeRepository : BaseRepository<Range>, IRangeRepository
        {
        public RangeRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<RangeLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<RangeLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Looks up by RangeID using First.
        /// </summary>
        public RangeLegacy GetByKey(int rangeID)
            {
            return First(x => x.RangeID == rangeID);
            }


        /// <summary>
        /// Uses FirstOrDefault, unlike the First in GetByKey. The method is virtual, so a subclass
        /// can replace the lookup.
        /// </summary>
        public virtual RangeLegacy GetByOrderCodeOption(int orderCodeOptionId)
        {
            return FirstOrDefault(x => x.OrderCodeOptionID == orderCodeOptionId);
        }

        /// <summary>
        /// Delegates to the int overload with the option's OrderCodeOptionID. A null
        /// orderCodeOption throws a NullReferenceException when that ID is read.
        /// </summary>
        public virtual RangeLegacy GetByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption)
        {
            return GetByOrderCodeOption(orderCodeOption.OrderCodeOptionID);
        }
        }
    }
