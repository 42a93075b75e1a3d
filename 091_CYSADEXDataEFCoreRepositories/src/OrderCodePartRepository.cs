/*
 * Reads OrderCodePart records through the base repository, passing GetAll and Where straight to
 * the base class and finding a single part by OrderCodePartID with the base First helper.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
	public class OrderCodePartRepository : BaseRepository<OrderCodePart>, IOrderCodePartRepository
	{
		public OrderCodePartRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public IEnumerable<OrderCodePartLegacy> GetAll()
		{
			return base.GetAll();
		}

		public IEnumerable<OrderCodePartLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public OrderCodePartLegacy GetByKey(int orderCodePartID)
		{
			return First(x => x.OrderCodePartID == orderCodePartID);
		}
	}
}
