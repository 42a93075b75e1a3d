using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class LaendercodesRepository : BaseRepository<Laendercodes>, ILaendercodesRepository
	{
		public LaendercodesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{LaendercodesLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<LaendercodesLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{LaendercodesLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<LaendercodesLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public LaendercodesLegacy GetByKey(string iSO_3166_2letter_code)
		{
			// The two-letter ISO 3166 code is compared exactly as passed, so any trimming or case
			// change must happen before the call.
			return First(x => x.ISO_3166_2letter_code == iSO_3166_2letter_code);
		}
	}
}
