/*
 * Reads SIF filter rows through static Filter_SIFLegacy loaders, with a new connection for each
 * call.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_SIFRepository : Repository<Filter_SIFLegacy>, IFilter_SIFRepository
    {
        public Filter_SIFLegacy GetFilterData(string variante, string horizontalOption, string verticalOption)
        {
            // Both option strings are parsed with the current culture inside the predicate, so
            // only rows whose Variante matches reach the parse; a non-numeric option throws at
            // that point, but causes no error when no Variante matches.
            return GetAll().ToList().FirstOrDefault(f => f.Variante == variante && f.horizontal == decimal.Parse(horizontalOption) && f.vertikal == decimal.Parse(verticalOption));
        }

        public override IEnumerable<Filter_SIFLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Filter_SIFLegacy.GetList(connection);
        }

        public override IEnumerable<Filter_SIFLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_SIFLegacy.GetList(whereCondition, connection);
        }
    }
}
