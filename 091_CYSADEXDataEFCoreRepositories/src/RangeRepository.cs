/*
 * Serves Range rows from CysadexCoreDbContext. Lookups go either by RangeID or by the order code
 * option a range belongs to. The option-based lookups are virtual, and the object overload funnels
 * into the id overload.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    using System;
    using System.Linq;
    using System.Linq.Expressions;
 
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Interfaces;

    public class RangeRepository : BaseRepository<Range>, IRangeRepository
    {
		
        public RangeRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<RangeLegacy> GetAll()
        {
            return base.GetAll();
		}

        public IEnumerable<RangeLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public RangeLegacy GetByKey(int rangeID)
        {
			// This uses First, unlike GetByOrderCodeOption, which uses FirstOrDefault.
			return this.First(x => x.RangeID == rangeID);
        }

        public virtual RangeLegacy GetByOrderCodeOption(int orderCodeOptionId)
        {
            // FirstOrDefault lets an option with no range give back no row, for example an option
            // id with no matching Range.
            return FirstOrDefault(x => x.OrderCodeOptionID == orderCodeOptionId);
        }

        public virtual RangeLegacy GetByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption)
        {
            // The argument is dereferenced right away, so orderCodeOption must not be null. Any
            // override of the int overload also changes this path.
            return this.GetByOrderCodeOption(orderCodeOption.OrderCodeOptionID);
        }
    }
}
