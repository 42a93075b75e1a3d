/*
 * Reads market area rows, either all of them, those matching a condition, or one by integer id.
 * Each call takes a connection from the base repository and passes it to the model's static
 * loaders.
 */
using System.Collections.Generic;
using System.Data.Common;

using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;

using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    #region Model
    public class WebMarketAreaRepository : Repository< WebMarketAreaLegacy>, IWebMarketAreaRepository
    {
        public override IEnumerable<WebMarketAreaLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return WebMarketAreaLegacy.GetList(conn);
        }

        public override IEnumerable<WebMarketAreaLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return WebMarketAreaLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// Looks up a single market area by its id through the model's GetByKey, using a fresh
        /// CreateConnection call.
        /// </summary>
        public virtual WebMarketAreaLegacy GetByKey(int marketAreaID)
        {
            DbConnection conn = CreateConnection();
            return WebMarketAreaLegacy.GetByKey(marketAreaID, conn);
        }
    }
#endregion
}
