/*
 * Reads JZ_AnbauteileLegacy rows through the model's static GetList, either the whole table or
 * filtered by a where condition, and adds a lookup by attachment name.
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
	public class JZ_AnbauteileRepository : Repository<JZ_AnbauteileLegacy>, IJZ_AnbauteileRepository
	{
		/// <summary>
		/// Loads every row through GetAll and filters them in memory. It returns the first row
		/// whose Anbauteil equals attachment under C#'s ordinal, case-sensitive string equality, or
		/// the default when no row matches.
		/// </summary>
		public JZ_AnbauteileLegacy GetByAttachment(string attachment)
		{
			return GetAll().ToList().FirstOrDefault(f => f.Anbauteil == attachment);
		}

		public override IEnumerable<JZ_AnbauteileLegacy> GetAll()
		{
			return CYSADEX.Data.Models.JZ_AnbauteileLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<JZ_AnbauteileLegacy> Where(IWhereCondition whereCondition)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.JZ_AnbauteileLegacy.GetList(whereCondition, conn);
		}
	}
}
