/*
 * Reads TFM filter rows through static Filter_TFMLegacy loaders; the lookup matches only height
 * and width, with no depth.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_TFMRepository : Repository<Filter_TFMLegacy>, IFilter_TFMRepository
    {
        public Filter_TFMLegacy GetFilterData(int hoehe, int breite)
        {
            // Loads the full list and returns the first row that matches both sizes; if several
            // rows share them, the loader's order decides which one is returned, and no match
            // gives null.
            return GetAll().ToList().FirstOrDefault(f => f.Hoehe == hoehe && f.Breite == breite);
        }

        public override IEnumerable<Filter_TFMLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Filter_TFMLegacy.GetList(connection);
        }

        public override IEnumerable<Filter_TFMLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_TFMLegacy.GetList(whereCondition, connection);
        }
    }
}
