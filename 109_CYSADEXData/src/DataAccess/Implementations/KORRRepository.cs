/*
 * Reads KORRLegacy rows through the model's static GetList, either whole or where-filtered, and
 * fetches single rows by key. Each call uses a connection from CreateConnection.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class KORRRepository : Repository<KORRLegacy>, IKORRRepository
	{

		public override IEnumerable<KORRLegacy> GetAll()
		{
			return CYSADEX.Data.Models.KORRLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<KORRLegacy> Where(IWhereCondition whereCondition)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.KORRLegacy.GetList(whereCondition, conn);
		}

		/// <summary>
		/// The key is the ID together with series, market area and validity flag, passed through
		/// unchanged.
		/// </summary>
		public virtual KORRLegacy GetByKey(int id, string sERIE, string marketArea, bool vALID)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.KORRLegacy.GetByKey(id, sERIE, marketArea, vALID, conn);
		}
	}
}
