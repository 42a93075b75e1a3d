using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the Filter_TFM table in the database.
    /// </summary>
    public class Filter_TFMRepository : Repository<Filter_TFMLegacy>, IFilter_TFMRepository
    {
        /// <summary>
        /// Gets all matching filter data for the specified filter settings.
        /// </summary>
        /// <param name="hoehe">The height.</param>
        /// <param name="breite">The width.</param>
        /// <returns>The respective data for the filter.</returns>
        public Filter_TFMLegacy GetFilterData(int hoehe, int breite)
        {
            // Rows are matched on height and width only. If several rows share both values, the
            // first returned by GetList is used. Returns null when no row matches.
            return GetAll().Where(f => f.Hoehe == hoehe && f.Breite == breite).FirstOrDefault();
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        public override IEnumerable<Filter_TFMLegacy> GetAll()
        {
            // Reads the whole table on each call.
            return Filter_TFMLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Query table for entries
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        /// <returns></returns>
        public override IEnumerable<Filter_TFMLegacy> Where(IWhereCondition whereCondition)
        {
            // Filtering by the condition is done by Filter_TFMLegacy.GetList, not in memory here.
            var connection = CreateConnection();
            return Filter_TFMLegacy.GetList(whereCondition, connection);
        }
    }
}
