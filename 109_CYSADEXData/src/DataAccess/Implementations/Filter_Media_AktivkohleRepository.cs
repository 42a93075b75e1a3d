/*
 * Reads Filter_Media_AktivkohleLegacy rows through static loaders on that type, and each call
 * takes its own connection from CreateConnection. GetFilterData picks one row by exact match on
 * serie, variante, abmessung and filterklasse.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_Media_AktivkohleRepository : Repository<Filter_Media_AktivkohleLegacy>, IFilter_Media_AktivkohleRepository
    {
        public Filter_Media_AktivkohleLegacy GetFilterData(string serie, string variante, string abmessung, string filterklasse, int? filterTiefe, string filterPackage)
        {
            // Loads every row and filters the rows in memory, testing four fields through Compare.
            var list = GetAll().Where(f => Compare(serie, f.Serie) && Compare(variante, f.Variante) && Compare(abmessung, f.Abmessung) && Compare(filterklasse, f.Filterklasse)).ToList();
            // Only a single unambiguous match is returned. No match, or two rows that share the
            // same four values, gives null.
            if (list == null || list.Count() != 1)
                return null;

            return list.First();
        }

        /// <summary>
        /// A null argument matches only a null column. Otherwise Equals decides, which for strings
        /// is an ordinal, case-sensitive test, so "F7" and "f7" differ.
        /// </summary>
        private bool Compare(object value1, object value2)
        {
            return value1 != null && value1.Equals(value2) || value1 == null && value2 == null;
        }

        public override IEnumerable<Filter_Media_AktivkohleLegacy> GetAll()
        {
            return Filter_Media_AktivkohleLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filter_Media_AktivkohleLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_Media_AktivkohleLegacy.GetList(whereCondition, connection);
        }
    }
}
