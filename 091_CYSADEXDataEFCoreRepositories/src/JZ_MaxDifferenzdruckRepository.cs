using System.Collections.Generic;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
	public class JZ_MaxDifferenzdruckRepository : BaseRepository<JZ_MaxDifferenzdruck>, IJZ_MaxDifferenzdruckRepository
	{
		public JZ_MaxDifferenzdruckRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_MaxDifferenzdruckLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_MaxDifferenzdruckLegacy> GetAll()
		{
			// Hidden with new, so only calls typed as this class reach this member.
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_MaxDifferenzdruckLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_MaxDifferenzdruckLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public JZ_MaxDifferenzdruckLegacy GetJZMaxDifferenzDruckData(string variante)
		{
			// Variante is the only filter; if several rows share it, the first one the base query
			// yields wins.
			return base.FirstOrDefault(f => f.Variante == variante);
		}
	}
}
