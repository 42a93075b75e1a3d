using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class NozzlesRepository : BaseRepository<Nozzles>, INozzlesRepository
	{
		public NozzlesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{NozzlesLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<NozzlesLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{NozzlesLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<NozzlesLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public NozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string type, string state)
		{
			// Series, market area, validity, HX type and state must all match; Valid is compared
			// exactly, so passing false looks only at invalid rows.
			return First(x => x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid && x.HXType == hXType && x.State == state);
		}
	}
}
