using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class OrderCodeOptionRepository : BaseRepository<OrderCodeOption>, IOrderCodeOptionRepository
	{
		public OrderCodeOptionRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{OrderCodeOptionLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<OrderCodeOptionLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{OrderCodeOptionLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<OrderCodeOptionLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public OrderCodeOptionLegacy GetByKey(int orderCodeOptionID)
		{
			// Keyed by OrderCodeOptionID; this is not the OrdercodeOptions table, whose lookup
			// uses Id.
			return First(x => x.OrderCodeOptionID == orderCodeOptionID);
		}
	}
}
