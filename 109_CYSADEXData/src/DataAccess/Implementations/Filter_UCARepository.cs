using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the Filter_UCA table in the database.
    /// </summary>
    public class Filter_UCARepository : Repository<Filter_UCALegacy>, IFilter_UCARepository
    {
        /// <summary>
        /// Gets all matching filter data for the specified filter settings.
        /// </summary>
        /// <param name="variante">The variante.</param>
        /// <param name="nenngroesse">The nenngroesse.</param>
        /// <returns>The respective data for the filter.</returns>
        public IFilter_Casting GetFilterData(string variante, string nenngroesse)
        {
            // Returned through the IFilter_Casting interface. nenngroesse is compared as text, so
            // a size written differently, for example with a leading zero or spaces, does not
            // match. Returns null when no row matches, or the first of several matches.
            return GetAll().Where(f => f.Variante == variante && f.Nenngroesse == nenngroesse).FirstOrDefault();
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        public override IEnumerable<Filter_UCALegacy> GetAll()
        {
            // Reads the whole table on every call.
            return Filter_UCALegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Query table for entries
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        /// <returns></returns>
        public override IEnumerable<Filter_UCALegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_UCALegacy.GetList(whereCondition, connection);
        }
    }
}
