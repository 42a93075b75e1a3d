using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class MediumRepository : BaseRepository<Medium>, IMediumRepository
	{
		public MediumRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{MediumLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<MediumLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{MediumLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<MediumLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public IEnumerable<MediumLegacy> GetBySeries(SerieLegacy series)
		{
			// A null series throws a NullReferenceException here; matching goes by SerieText, so
			// two series objects with the same text give the same media.
			return GetBySeries(series.SerieText);
		}

		public IEnumerable<MediumLegacy> GetBySeries(string series)
		{
			// The series text must equal Serie exactly.
			return Where(x => x.Serie == series);
		}
	}
}
