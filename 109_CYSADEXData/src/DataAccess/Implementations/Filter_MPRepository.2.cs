/*
 * Reads MP filter rows through static Filter_MPLegacy loaders, and each call opens its own
 * connection from the base Repository.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_MPRepository : Repository<Filter_MPLegacy>, IFilter_MPRepository
    {
        public Filter_MPLegacy GetFilterData(int hoehe, int breite, int tiefe)
        {
            // Loads the full table, then matches height, width and depth in memory; the first
            // matching row is returned, and null means no row matched.
            return GetAll().ToList().FirstOrDefault(f => f.Hoehe == hoehe && f.Breite == breite && f.Tiefe == tiefe);
        }

        public override IEnumerable<Filter_MPLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Filter_MPLegacy.GetList(connection);
        }

        public override IEnumerable<Filter_MPLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_MPLegacy.GetList(whereCondition, connection);
        }
    }
}
