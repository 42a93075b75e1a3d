using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class LNNozzlesRepository : BaseRepository<LNNozzles>, ILNNozzlesRepository
	{
		public LNNozzlesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{LNNozzlesLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<LNNozzlesLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{LNNozzlesLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<LNNozzlesLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public LNNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string hXNumber, string lN)
		{
			// Six values form the key: series, market area, validity, HX type, HX number and LN;
			// all of them must match for a row to be found.
			return First(x => x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid && x.HXType == hXType && x.HXNumber == hXNumber && x.LN == lN);
		}
	}
}
