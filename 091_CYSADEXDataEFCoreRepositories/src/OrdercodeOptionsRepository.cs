using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class OrdercodeOptionsRepository : BaseRepository<OrdercodeOptions>, IOrdercodeOptionsRepository
	{
		public OrdercodeOptionsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{OrdercodeOptionsLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<OrdercodeOptionsLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{OrdercodeOptionsLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<OrdercodeOptionsLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public OrdercodeOptionsLegacy GetByKey(int iD)
		{
			// Keyed by Id, unlike OrderCodeOptionRepository, which keys on OrderCodeOptionID, so
			// the two ids must not be mixed.
			return First(x => x.Id == iD);
		}
	}
}
