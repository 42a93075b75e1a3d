using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the Filter_SIF table in the database.
    /// </summary>
    public class Filter_SIFRepository : Repository<Filter_SIFLegacy>, IFilter_SIFRepository
    {
        /// <summary>
        /// Gets all matching filter data for the specified filter settings.
        /// </summary>
        /// <param name="variante">The variante.</param>
        /// <param name="horizontalOption">The horizontal option.</param>
        /// <param name="verticalOption">The vertical option.</param>
        /// <returns></returns>
        public Filter_SIFLegacy GetFilterData(string variante, string horizontalOption, string verticalOption)
        {
            // Both options are parsed with decimal.Parse under the current culture, so "0.5" and
            // "0,5" behave differently by locale. null throws ArgumentNullException and
            // non-numeric text throws FormatException. The parsing runs inside the lambda once per
            // row, so an empty table returns null without parsing. Decimal equality ignores
            // trailing zeros: "1.0" matches 1.
            return GetAll().Where(f => f.Variante == variante && f.horizontal == decimal.Parse(horizontalOption)
                       && f.vertikal == decimal.Parse(verticalOption)).FirstOrDefault();
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <returns></returns>
        public override IEnumerable<Filter_SIFLegacy> GetAll()
        {
            // A new connection is requested for every read of the full table.
            return Filter_SIFLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Query table for entries
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        /// <returns></returns>
        public override IEnumerable<Filter_SIFLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_SIFLegacy.GetList(whereCondition, connection);
        }
    }
}
