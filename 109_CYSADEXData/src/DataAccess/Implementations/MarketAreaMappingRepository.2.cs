/*
 * Reads rows linking series to market areas through MarketAreaMappingLegacy, with listing,
 * condition queries and a lookup by the pair of integer IDs.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess MarketAreaMappingRepository</summary>
    public class MarketAreaMappingRepository : Repository<MarketAreaMappingLegacy>, IMarketAreaMappingRepository
    {
        public override System.Collections.Generic.IEnumerable<MarketAreaMappingLegacy> GetAll()
        {
                return MarketAreaMappingLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// Hands the condition unchanged to GetList.
		/// </summary>
		public override IEnumerable<MarketAreaMappingLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return MarketAreaMappingLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess MarketAreaMappingRepository GetByKey
        /// </summary>
        public virtual MarketAreaMappingLegacy GetByKey(int serieID, int marketAreaID)
        {
            // The key is the pair of series ID and market area ID, in that order. Both are ints,
            // so swapping them compiles but looks up a different row.
            DbConnection connection = CreateConnection();
            return MarketAreaMappingLegacy.GetByKey(serieID, marketAreaID, connection);
        }
    }
}
