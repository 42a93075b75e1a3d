/*
 * Reads MarketAreaLegacy rows through the model's static GetList, either whole or where-filtered,
 * and fetches one market area by its integer ID.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class MarketAreaRepository : Repository<MarketAreaLegacy>, IMarketAreaRepository
    {

        public override IEnumerable<MarketAreaLegacy> GetAll()
        {
            return CYSADEX.Data.Models.MarketAreaLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<MarketAreaLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.MarketAreaLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// Takes the single integer key and a connection from CreateConnection, and returns
        /// whatever the model's GetByKey yields.
        /// </summary>
        public virtual MarketAreaLegacy GetByKey(int marketAreaID)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.MarketAreaLegacy.GetByKey(marketAreaID, conn);
        }
    }
}
