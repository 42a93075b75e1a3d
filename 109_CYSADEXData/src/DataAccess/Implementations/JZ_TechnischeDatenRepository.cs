/*
 * Reads JZ_TechnischeDatenLegacy rows. Unlike JZ_DrehmomentRepository, it expresses its variant
 * and size filters as condition objects passed to the model's GetList rather than filtering a
 * loaded list. The conditions are built from EqualCondition, LessThanCondition,
 * GreaterThanCondition and AndCondition over the model's Column enum.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class JZ_TechnischeDatenRepository : Repository<JZ_TechnischeDatenLegacy>, IJZ_TechnischeDatenRepository
	{
		/// <summary>
		/// Only Variante is constrained, so this can return many rows, one per stored size band and
		/// width.
		/// </summary>
		public IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante)
		{
			return JZ_TechnischeDatenLegacy.GetList(new EqualCondition(JZ_TechnischeDatenLegacy.Column.Variante, variante), CreateConnection());
		}
		/// <summary>
		/// All conditions must hold. Height must lie within the row's band (Hmin to Hmax), and width
		/// must equal B.
		/// </summary>
		public IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante, int width, int height)
		{
			// Hmin is compared with height through LessThanCondition and Hmax through
			// GreaterThanCondition, with the trailing true passed to both. For example, width 300
			// and height 500 fit a row with B 300, Hmin 400 and Hmax 600.
			return JZ_TechnischeDatenLegacy.GetList(
				new AndCondition(new EqualCondition(JZ_TechnischeDatenLegacy.Column.Variante, variante),  new LessThanCondition(JZ_TechnischeDatenLegacy.Column.Hmin, height, true), new GreaterThanCondition(JZ_TechnischeDatenLegacy.Column.Hmax, height, true), new EqualCondition(JZ_TechnischeDatenLegacy.Column.B, width)),
				CreateConnection());
				}
		public override IEnumerable<JZ_TechnischeDatenLegacy> GetAll()
		{
			return CYSADEX.Data.Models.JZ_TechnischeDatenLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<JZ_TechnischeDatenLegacy> Where(IWhereCondition whereCondition)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.JZ_TechnischeDatenLegacy.GetList(whereCondition, conn);
		}

		/// <summary>
		/// Uses the same key order as the Drehmoment table: variante, hmin, hmax, b.
		/// </summary>
		public virtual JZ_TechnischeDatenLegacy GetByKey(string variante, int hmin, int hmax, int b)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.JZ_TechnischeDatenLegacy.GetByKey(variante, hmin, hmax, b, conn);
		}
	}
}
