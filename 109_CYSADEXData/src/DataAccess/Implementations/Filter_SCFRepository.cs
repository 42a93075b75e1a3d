using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the Filter_SCF table in the database.
    /// </summary>
    public class Filter_SCFRepository : Repository<Filter_SCFLegacy>, IFilter_SCFRepository
    {
        /// <summary>
        /// Gets all matching filter data for the specified filter settings.
        /// </summary>
        /// <param name="variante">The variante.</param>
        /// <param name="hoehe">The height.</param>
        /// <param name="breite">The width.</param>
        /// <param name="tiefe">The depth.</param>
        /// <param name="spanntiefe">The span depth.</param>
        /// <returns>The respective data for the filter.</returns>
        public Filter_SCFLegacy GetFilterData(string variante, int hoehe, int breite, int tiefe, int spanntiefe)
        {
            // All five values must match exactly. variante compares ordinally and
            // case-sensitively, and a null variante matches only rows with a null variante.
            // Returns null when nothing matches, or the first of several matches.
            return GetAll().Where(f => f.Variante == variante && f.Hoehe == hoehe && f.Breite == breite && f.Tiefe == tiefe && f.Spanntiefe == spanntiefe).FirstOrDefault();
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        public override IEnumerable<Filter_SCFLegacy> GetAll()
        {
            // The whole table is read on each call, with no caching between calls.
            return Filter_SCFLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Query table for entries
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        /// <returns></returns>
        public override IEnumerable<Filter_SCFLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_SCFLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key order here is hoehe, breite, tiefe, variante, spanntiefe, while GetFilterData
        /// takes variante first. The sizes are decimal here and int there, so the two methods are
        /// not interchangeable argument-for-argument.
        /// </summary>
        public virtual Filter_SCFLegacy GetByKey(decimal hoehe, decimal breite, decimal tiefe, string variante, decimal spanntiefe)
        {
            var connection = this.CreateConnection();
            return Filter_SCFLegacy.GetByKey(hoehe, breite, tiefe, variante, spanntiefe, connection);
        }
    }
}
