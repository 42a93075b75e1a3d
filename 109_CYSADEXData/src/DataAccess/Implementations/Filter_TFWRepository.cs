using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the Filter_TFW table in the database.
    /// </summary>
    public class Filter_TFWRepository : Repository<Filter_TFWLegacy>, IFilter_TFWRepository
    {
        /// <summary>
        /// Gets all matching filter data for the specified filter settings.
        /// </summary>
        /// <param name="frontdurchlass">The frontdurchlass.</param>
        /// <param name="hoehe">The height.</param>
        /// <param name="breite">The width.</param>
        /// <param name="tiefe">The depth.</param>
        /// <returns>The respective data for the filter.</returns>
        public Filter_TFWLegacy GetFilterData(string frontdurchlass, int hoehe, int breite, int tiefe)
        {
            // frontdurchlass compares ordinally and case-sensitively, so a value differing only in
            // case or spacing finds nothing. A null frontdurchlass matches only null entries. The
            // sizes need exact integer equality. The first match wins, and null is returned when
            // there is none.
            return GetAll().Where(f => f.Frontdurchlass == frontdurchlass && f.Hoehe == hoehe && f.Breite == breite && f.Tiefe == tiefe).FirstOrDefault();
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        public override IEnumerable<Filter_TFWLegacy> GetAll()
        {
            // Reads the whole table on each call, and GetFilterData depends on that.
            return Filter_TFWLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Query table for entries
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        /// <returns></returns>
        public override IEnumerable<Filter_TFWLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_TFWLegacy.GetList(whereCondition, connection);
        }
    }
}
