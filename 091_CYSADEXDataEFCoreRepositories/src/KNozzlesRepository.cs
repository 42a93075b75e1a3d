using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class KNozzlesRepository : BaseRepository<KNozzles>, IKNozzlesRepository
	{
		public KNozzlesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{KNozzlesLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<KNozzlesLegacy> GetAll()
		{
			// Hidden with new; calls through a BaseRepository reference run the base version.
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{KNozzlesLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<KNozzlesLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public KNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string vH, bool bLong)
		{
			// All five values must match, including Valid and Long, so asking for valid nozzles
			// returns no invalid rows even when series and market area fit.
			return First(x => x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid && x.VH == vH && x.Long == bLong);
		}
	}
}
