using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class JZ_SystematikRepository : BaseRepository<JZ_Systematik>, IJZ_SystematikRepository
	{
		public JZ_SystematikRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_SystematikLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_SystematikLegacy> GetAll()
		{
			// Hidden with new; calls through a BaseRepository reference run the base version.
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_SystematikLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_SystematikLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public JZ_SystematikLegacy GetByKey(int kriterium, string iD)
		{
			// Kriterium and ID together form the key; neither alone is enough.
			return First(x => x.Kriterium == kriterium && x.ID == iD);
		}

		/// <summary>
		/// This overload adds a Kriterium filter and sits beside the parameterless GetAll without
		/// replacing it.
		/// </summary>
		public IEnumerable<JZ_SystematikLegacy> GetAll(int criterion)
		{
			return Where(x => x.Kriterium == criterion);
		}
	}
}
