/*
 * Reads MF filter rows by opening a connection from the base Repository and passing it to static
 * Filter_MFLegacy loaders, either for the full list, for a where condition or for a three-part
 * key.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_MFRepository : Repository<Filter_MFLegacy>, IFilter_MFRepository
    {
        public Filter_MFLegacy GetFilterData(int hoehe, int breite, int tiefe)
        {
            // Loads every row into a list, then returns the first one whose three sizes all equal
            // the arguments, or null if none do.
            return GetAll().ToList().FirstOrDefault(f => f.Hoehe == hoehe && f.Breite == breite && f.Tiefe == tiefe);
        }

        public override IEnumerable<Filter_MFLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Filter_MFLegacy.GetList(connection);
        }

        public override IEnumerable<Filter_MFLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_MFLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// Takes breite before hoehe, which is the reverse of the order GetFilterData uses.
        /// </summary>
        public virtual Filter_MFLegacy GetByKey(decimal breite, decimal hoehe, decimal tiefe)
        {
            var connection = CreateConnection();
            return Filter_MFLegacy.GetByKey(breite, hoehe, tiefe, connection);
        }
    }
}
