/*
 * Reads VFC_SeriesLegacy rows by delegating to the model's static queries, each given a connection
 * from the inherited CreateConnection. Rows can be fetched in full, by condition, or by key.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_SeriesRepository : Repository<VFC_SeriesLegacy>, IVFC_SeriesRepository
    {
        public override IEnumerable<VFC_SeriesLegacy> GetAll()
        {
            return VFC_SeriesLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<VFC_SeriesLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return VFC_SeriesLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// The key combines series and size, both passed as strings in that order.
        /// </summary>
        public virtual VFC_SeriesLegacy GetByKey(string series, string size)
        {
            DbConnection connection = CreateConnection();
            return VFC_SeriesLegacy.GetByKey(series, size, connection);
        }

    }
}
