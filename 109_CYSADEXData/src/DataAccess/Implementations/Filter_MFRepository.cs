using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the Filter_MF table in the database.
    /// </summary>
    public class Filter_MFRepository : Repository<Filter_MFLegacy>, IFilter_MFRepository
    {
        /// <summary>
        /// Gets all matching filter data for the specified filter settings.
        /// </summary>
        /// <param name="hoehe">The height.</param>
        /// <param name="breite">The width.</param>
        /// <param name="tiefe">The depth.</param>
        /// <returns>The respective data for the filter.</returns>
        public Filter_MFLegacy GetFilterData(int hoehe, int breite, int tiefe)
        {
            // Loads every row, then filters in memory on exact integer equality. When several rows
            // share the size, the first one from GetList wins. Returns null when none match.
            return GetAll().Where(f => f.Hoehe == hoehe && f.Breite == breite && f.Tiefe == tiefe).FirstOrDefault();
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        public override IEnumerable<Filter_MFLegacy> GetAll()
        {
            // A new connection is requested from CreateConnection on every call.
            return Filter_MFLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Query table for entries
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        /// <returns></returns>
        public override IEnumerable<Filter_MFLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_MFLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The argument order is breite, hoehe, tiefe, unlike GetFilterData's hoehe, breite, tiefe.
        /// Swapping them looks up a different size without any error.
        /// </summary>
        public virtual Filter_MFLegacy GetByKey(decimal breite, decimal hoehe, decimal tiefe)
        {
            var connection = this.CreateConnection();
            return Filter_MFLegacy.GetByKey(breite, hoehe, tiefe, connection);
        }
    }
}
