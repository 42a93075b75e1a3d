using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class MarketAreaRepository : BaseRepository<MarketArea>, IMarketAreaRepository
	{
		public MarketAreaRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{MarketAreaLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<MarketAreaLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{MarketAreaLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<MarketAreaLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public MarketAreaLegacy GetByKey(int marketAreaID)
		{
			// Looks up by the numeric Id, not by the market area code string that the other
			// repositories filter on.
			return First(x => x.Id == marketAreaID);
		}
	}
}
