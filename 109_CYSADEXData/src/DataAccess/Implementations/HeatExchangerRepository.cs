/*
 * Looks up HeatExchangerLegacy rows by delegating to static methods of the model class and handing
 * each one a connection from the inherited CreateConnection. Nothing is cached between calls.
 * There are two single-row lookups, Get and GetByKey, which differ in their parameters and in the
 * model method they reach.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class HeatExchangerRepository : Repository<HeatExchangerLegacy>, IHeatExchangerRepository
	{

		/// <summary>
		/// Takes the market area before the series, the reverse of GetByKey, so positional callers
		/// must keep this order.
		/// </summary>
		public HeatExchangerLegacy Get(string marketArea, string serie, string hxType)
		{
			return CYSADEX.Data.Models.HeatExchangerLegacy.Get(marketArea, serie, hxType, CreateConnection());
		}

		public override IEnumerable<HeatExchangerLegacy> GetAll()
		{
			return CYSADEX.Data.Models.HeatExchangerLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<HeatExchangerLegacy> Where(IWhereCondition whereCondition)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.HeatExchangerLegacy.GetList(whereCondition, conn);
		}

		public virtual HeatExchangerLegacy GetByKey(string serie, string marketArea, bool valid, string hXType)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.HeatExchangerLegacy.GetByKey(serie, marketArea, valid, hXType, conn);
		}
	}
}
