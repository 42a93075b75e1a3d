/*
 * Reads JZ_MaxDifferenzdruckLegacy rows through the model's static GetList, either whole or
 * filtered by a where condition, and picks one row by variant.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class JZ_MaxDifferenzdruckRepository : Repository<JZ_MaxDifferenzdruckLegacy>, IJZ_MaxDifferenzdruckRepository
	{
		/// <summary>
		/// Loads all rows through GetAll and returns the first whose Variante equals variante
		/// exactly, or the default if none does. A null variante matches only rows whose Variante
		/// is null.
		/// </summary>
		public JZ_MaxDifferenzdruckLegacy GetJZMaxDifferenzDruckData(string variante)
		{
			return GetAll().ToList().FirstOrDefault(f => f.Variante == variante);
		}

		public override IEnumerable<JZ_MaxDifferenzdruckLegacy> GetAll()
		{
			return CYSADEX.Data.Models.JZ_MaxDifferenzdruckLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<JZ_MaxDifferenzdruckLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.JZ_MaxDifferenzdruckLegacy.GetList(whereCondition, conn);
		}
	}
}
