using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class JZ_BerechnungRepository : BaseRepository<JZ_Berechnung>, IJZ_BerechnungRepository
	{
		public JZ_BerechnungRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_BerechnungLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_BerechnungLegacy> GetAll()
		{
			// Hidden with new, so only calls typed as this class reach this member.
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_BerechnungLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_BerechnungLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public JZ_BerechnungLegacy GetJZBerechnungData(string variante)
		{
			// Variante is the only filter; with several rows per variant, the one returned depends
			// on the order the base query yields.
			return base.FirstOrDefault(x => x.Variante == variante);
		}
	}
}
