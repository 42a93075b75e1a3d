using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class JZ_TechnischeDatenRepository : BaseRepository<JZ_TechnischeDaten>, IJZ_TechnischeDatenRepository
	{
		public JZ_TechnischeDatenRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_TechnischeDatenLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_TechnischeDatenLegacy> GetAll()
		{
			// Hidden with new, so only calls typed as this class reach this member.
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_TechnischeDatenLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_TechnischeDatenLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public JZ_TechnischeDatenLegacy GetByKey(string variante, int hmin, int hmax, int b)
		{
			return First(x => x.Variante == variante && x.Hmin == hmin && x.Hmax == hmax && x.B == b);
		}

		public IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante)
		{
			// Returns every size row for the variant, possibly none.
			return Where(x => x.Variante == variante);
		}

		public IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante, int width, int height)
		{
			// Height must lie within the row's band (Hmin to Hmax) and width must equal B.
			return Where(x => x.Variante == variante && x.Hmin <= height && x.Hmax >= height && x.B == width);
		}
	}
}
