using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the Filter_MP table in the database.
    /// </summary>
    public class Filter_MPRepository : Repository<Filter_MPLegacy>, IFilter_MPRepository
    {
        /// <summary>
        /// Gets all matching filter data for the specified filter settings.
        /// </summary>
        /// <param name="hoehe">The height.</param>
        /// <param name="breite">The width.</param>
        /// <param name="tiefe">The depth.</param>
        /// <returns>The respective data for the filter.</returns>
        public Filter_MPLegacy GetFilterData(int hoehe, int breite, int tiefe)
        {
            // Loads the full table and filters in memory, so the cost grows with table size on
            // every call. When several rows match, the first from GetList wins. Returns null when
            // none match.
            return GetAll().Where(f => f.Hoehe == hoehe && f.Breite == breite && f.Tiefe == tiefe).FirstOrDefault();
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        public override IEnumerable<Filter_MPLegacy> GetAll()
        {
            return Filter_MPLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Query table for entries
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        /// <returns></returns>
        public override IEnumerable<Filter_MPLegacy> Where(IWhereCondition whereCondition)
        {
            // The condition is passed through unchanged, so the filtering is done by
            // Filter_MPLegacy.GetList.
            var connection = CreateConnection();
            return Filter_MPLegacy.GetList(whereCondition, connection);
        }
    }
}
