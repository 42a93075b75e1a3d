/*
 * Reads KNozzlesLegacy rows through the model's static GetList and GetByKey, and supplies a
 * connection from the inherited CreateConnection on every call.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class KNozzlesRepository : Repository<KNozzlesLegacy>, IKNozzlesRepository
	{

		public override IEnumerable<KNozzlesLegacy> GetAll()
		{
			return CYSADEX.Data.Models.KNozzlesLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<KNozzlesLegacy> Where(IWhereCondition whereCondition)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.KNozzlesLegacy.GetList(whereCondition, conn);
		}

		/// <summary>
		/// The five-part key is series, market area, validity flag, vH and bLong, handed to the
		/// model in that order with the connection last.
		/// </summary>
		public virtual KNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string vH, bool bLong)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.KNozzlesLegacy.GetByKey(serie, marketArea, valid, vH, bLong, conn);
		}
	}
}
