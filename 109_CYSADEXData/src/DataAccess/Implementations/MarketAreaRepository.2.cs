/*
 * Reads market area rows through MarketAreaLegacy, with a full listing, condition queries and a
 * lookup by integer market area ID. Each method asks CreateConnection for its connection.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess MarketAreaRepository</summary>
    public class MarketAreaRepository : Repository<MarketAreaLegacy>, IMarketAreaRepository
    {
        public override System.Collections.Generic.IEnumerable<MarketAreaLegacy> GetAll()
        {
                return MarketAreaLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// The condition goes unchanged to GetList; this method does no filtering.
		/// </summary>
		public override IEnumerable<MarketAreaLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return MarketAreaLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess MarketAreaRepository GetByKey
        /// </summary>
        public virtual MarketAreaLegacy GetByKey(int marketAreaID)
        {
            // Only the integer ID is needed; it is forwarded with the connection to
            // MarketAreaLegacy.GetByKey.
            DbConnection connection = CreateConnection();
            return MarketAreaLegacy.GetByKey(marketAreaID, connection);
        }
    }
}
