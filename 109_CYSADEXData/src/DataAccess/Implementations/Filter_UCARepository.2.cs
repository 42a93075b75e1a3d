/*
 * Reads UCA filter rows through static Filter_UCALegacy loaders and provides a lookup by variante
 * and nenngroesse.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_UCARepository : Repository<Filter_UCALegacy>, IFilter_UCARepository
    {
        public IFilter_Casting GetFilterData(string variante, string nenngroesse)
        {
            // Unlike the other filter lookups, no ToList is taken here, so FirstOrDefault runs
            // directly on the loader's sequence; the row is returned through the IFilter_Casting
            // interface, or null if no row matches.
            return GetAll().FirstOrDefault(f => f.Variante == variante && f.Nenngroesse == nenngroesse);
        }

        public override IEnumerable<Filter_UCALegacy> GetAll()
        {
            var connection = CreateConnection();
            return Filter_UCALegacy.GetList(connection);
        }

        public override IEnumerable<Filter_UCALegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_UCALegacy.GetList(whereCondition, connection);
        }
    }
}
