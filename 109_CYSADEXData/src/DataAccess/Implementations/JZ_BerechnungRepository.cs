/*
 * Reads JZ_BerechnungLegacy rows through the model's static GetList, either whole or filtered by a
 * where condition, and picks out one row by variant.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class JZ_BerechnungRepository : Repository<JZ_BerechnungLegacy>, IJZ_BerechnungRepository
	{
		/// <summary>
		/// Fetches the full table through GetAll and searches it in memory. The first row whose
		/// Variante equals variante exactly, case included, wins, and no match yields the default.
		/// </summary>
		public JZ_BerechnungLegacy GetJZBerechnungData(string variante)
		{
			return GetAll().ToList().FirstOrDefault(f => f.Variante == variante);
		}

		public override IEnumerable<JZ_BerechnungLegacy> GetAll()
		{
			return CYSADEX.Data.Models.JZ_BerechnungLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<JZ_BerechnungLegacy> Where(IWhereCondition whereCondition)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.JZ_BerechnungLegacy.GetList(whereCondition, conn);
		}
	}
}
