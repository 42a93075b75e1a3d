using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class JZ_DrehmomentRepository : BaseRepository<JZ_Drehmoment>, IJZ_DrehmomentRepository
	{
		public JZ_DrehmomentRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_DrehmomentLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_DrehmomentLegacy> GetAll()
		{
			// Hidden with new; calls through a BaseRepository reference skip this member.
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{JZ_DrehmomentLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<JZ_DrehmomentLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public JZ_DrehmomentLegacy GetByKey(string variante, int hmin, int hmax, int b)
		{
			// All four key parts must match exactly, so a height inside a row's band that is not
			// its Hmin finds nothing here.
			return First(x => x.Variante == variante && x.Hmin == hmin && x.Hmax == hmax && x.B == b);
		}

		public JZ_DrehmomentLegacy GetDrehmomentDaten(string Variante, int Width, int Heigth)
		{
			// Width must equal B, while height may fall anywhere in the inclusive Hmin..Hmax band;
			// for a row with Hmin 300 and Hmax 600, heights 300, 450 and 600 all match.
			return base.FirstOrDefault(f => f.Variante == Variante && f.B == Width && f.Hmin <= Heigth && Heigth <= f.Hmax);
		}
	}
}
