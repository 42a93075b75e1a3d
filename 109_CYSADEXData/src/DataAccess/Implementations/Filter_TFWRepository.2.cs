/*
 * Reads TFW filter rows through static Filter_TFWLegacy loaders, opening a connection for each
 * call.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_TFWRepository : Repository<Filter_TFWLegacy>, IFilter_TFWRepository
    {
        public Filter_TFWLegacy GetFilterData(string frontdurchlass, int hoehe, int breite, int tiefe)
        {
            // Fetches every row, then returns the first whose frontdurchlass and three sizes all
            // equal the arguments; a null frontdurchlass matches only rows where that column is
            // null, and no match gives null.
            return GetAll().ToList().FirstOrDefault(f => f.Frontdurchlass == frontdurchlass && f.Hoehe == hoehe &&
                                                    f.Breite == breite && f.Tiefe == tiefe);
        }

        public override IEnumerable<Filter_TFWLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Filter_TFWLegacy.GetList(connection);
        }

        public override IEnumerable<Filter_TFWLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_TFWLegacy.GetList(whereCondition, connection);
        }
    }
}
