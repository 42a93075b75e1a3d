using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class KORRRepository : BaseRepository<KORR>, IKORRRepository
	{
		public KORRRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{KORRLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<KORRLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{KORRLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<KORRLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public KORRLegacy GetByKey(int id, string sERIE, string marketArea, bool vALID)
		{
			// Id alone does not select the row; series, market area and the Valid flag must match
			// too, so an invalid entry is found only by passing false.
			return First(x => x.Id == id && x.Serie == sERIE && x.MarketArea == marketArea && x.Valid == vALID);
		}
	}
}
