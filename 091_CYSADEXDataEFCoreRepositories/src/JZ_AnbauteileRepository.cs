using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.EFCore.Repositories
{
	public class JZ_AnbauteileRepository : BaseRepository<JZ_Anbauteile>, IJZ_AnbauteileRepository
	{
		public JZ_AnbauteileRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_AnbauteileLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_AnbauteileLegacy> GetAll()
		{
			// The new modifier hides the base GetAll, so a call made through a BaseRepository
			// reference runs the base member, not this one.
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_AnbauteileLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_AnbauteileLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public JZ_AnbauteileLegacy GetByAttachment(string attachment)
		{
			// Anbauteil must equal the given attachment exactly; if several rows share it, the
			// first one the base query yields is returned.
			return FirstOrDefault(f => f.Anbauteil == attachment);
		}
	}
}
