/*
 * Reads MarketAreaMappingLegacy rows through the model's static GetList and GetByKey. Each call
 * gets its connection from the inherited CreateConnection.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class MarketAreaMappingRepository : Repository<MarketAreaMappingLegacy>, IMarketAreaMappingRepository
    {

        public override IEnumerable<MarketAreaMappingLegacy> GetAll()
        {
            return CYSADEX.Data.Models.MarketAreaMappingLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<MarketAreaMappingLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.MarketAreaMappingLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// A mapping row is keyed by a pair of integers, the series ID and the market area ID, in
        /// that order.
        /// </summary>
        public virtual MarketAreaMappingLegacy GetByKey(int serieID, int marketAreaID)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.MarketAreaMappingLegacy.GetByKey(serieID, marketAreaID, conn);
        }
    }
}
