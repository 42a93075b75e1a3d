/*
 * Reads SCF filter rows through static Filter_SCFLegacy loaders, opening a connection for each
 * call, and offers lookups by five key parts either in memory or through the model's key lookup.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_SCFRepository : Repository<Filter_SCFLegacy>, IFilter_SCFRepository
    {
        public Filter_SCFLegacy GetFilterData(string variante, int hoehe, int breite, int tiefe, int spanntiefe)
        {
            // Loads all rows, then returns the first row that matches variante and all four sizes,
            // or null when no row matches.
            return GetAll().ToList().FirstOrDefault(f => f.Variante == variante && f.Hoehe == hoehe && f.Breite == breite && f.Tiefe == tiefe && f.Spanntiefe == spanntiefe);
        }

        public override IEnumerable<Filter_SCFLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Filter_SCFLegacy.GetList(connection);
        }

        public override IEnumerable<Filter_SCFLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_SCFLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// Uses the same five key parts as GetFilterData, but as decimals in the order hoehe,
        /// breite, tiefe, variante, spanntiefe, and the model resolves them instead of an in-memory
        /// search.
        /// </summary>
        public virtual Filter_SCFLegacy GetByKey(decimal hoehe, decimal breite, decimal tiefe, string variante, decimal spanntiefe)
        {
            var connection = CreateConnection();
            return Filter_SCFLegacy.GetByKey(hoehe, breite, tiefe, variante, spanntiefe, connection);
        }
    }
}
