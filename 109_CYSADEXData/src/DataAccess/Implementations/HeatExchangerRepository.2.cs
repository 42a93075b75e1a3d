/*
 * Reads heat exchanger rows through static query helpers on HeatExchangerLegacy. Each method asks
 * CreateConnection for its own connection instead of sharing one across calls.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess HeatExchangerRepository</summary>
    public class HeatExchangerRepository : Repository<HeatExchangerLegacy>, IHeatExchangerRepository
    {        
        /// <summary>
        /// Finds one row by market area, series and exchanger type, passing the arguments on in the
        /// same order.
        /// </summary>
        public HeatExchangerLegacy Get(string marketArea, string serie, string hxType)
        {
            return HeatExchangerLegacy.Get(marketArea, serie, hxType, CreateConnection());
        }
        public override System.Collections.Generic.IEnumerable<HeatExchangerLegacy> GetAll()
        {
                return HeatExchangerLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// Hands the caller's condition unchanged to GetList; this method does no filtering of its
		/// own.
		/// </summary>
		public override IEnumerable<HeatExchangerLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return HeatExchangerLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess HeatExchangerRepository GetByKey
        /// </summary>
        public virtual HeatExchangerLegacy GetByKey(string serie, string marketArea, bool valid, string hXType)
        {
            // Unlike Get, the series comes before the market area here and a validity flag is
            // added. Swapping the two string arguments still compiles but looks up a different
            // key.
            DbConnection connection = CreateConnection();
            return HeatExchangerLegacy.GetByKey(serie, marketArea, valid, hXType, connection);
        }
    }
}
