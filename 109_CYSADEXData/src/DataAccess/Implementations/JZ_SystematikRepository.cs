/*
 * Reads JZ_SystematikLegacy rows through the model's static methods: the whole table, a
 * where-filtered list, the rows for one integer criterion, or one row by key. Each call takes its
 * connection from the inherited CreateConnection.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class JZ_SystematikRepository : Repository<JZ_SystematikLegacy>, IJZ_SystematikRepository
	{
		/// <summary>
		/// This overload sits beside the parameterless override below. The criterion goes straight
		/// to the model's GetList, ahead of the connection.
		/// </summary>
		public IEnumerable<JZ_SystematikLegacy> GetAll(int criterion)
		{
			return CYSADEX.Data.Models.JZ_SystematikLegacy.GetList(criterion, CreateConnection());
		}

		public override IEnumerable<JZ_SystematikLegacy> GetAll()
		{
			return CYSADEX.Data.Models.JZ_SystematikLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<JZ_SystematikLegacy> Where(IWhereCondition whereCondition)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.JZ_SystematikLegacy.GetList(whereCondition, conn);
		}

		/// <summary>
		/// The key pairs an integer criterion with a string ID.
		/// </summary>
		public virtual JZ_SystematikLegacy GetByKey(int kriterium, string iD)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.JZ_SystematikLegacy.GetByKey(kriterium, iD, conn);
		}
	}
}
