using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class MarketAreaMappingRepository : BaseRepository<MarketAreaMapping>, IMarketAreaMappingRepository
	{
		public MarketAreaMappingRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{MarketAreaMappingLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<MarketAreaMappingLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{MarketAreaMappingLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<MarketAreaMappingLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public MarketAreaMappingLegacy GetByKey(int serieID, int marketAreaID)
		{
			// Both ids must match; a series id alone or a market area id alone does not pick a
			// row.
			return First(x => x.SerieID == serieID && x.MarketAreaID == marketAreaID);
		}
	}
}
