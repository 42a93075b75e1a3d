/*
 * Reads Filter_Media_Aktivkohle rows through static loaders and picks a single entry by four text
 * fields, using a comparison in which a missing value matches only a missing column.
 */
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_Media_AktivkohleRepository : Repository<Filter_Media_AktivkohleLegacy>, Interfaces.IFilter_Media_AktivkohleRepository
    {
        public Filter_Media_AktivkohleLegacy GetFilterData(string serie, string variante, string abmessung, string filterklasse, int? filterTiefe, string filterPackage)
        {
            // Every row is fetched, then kept only if serie, variante, abmessung and filterklasse
            // all match through Compare.
            var allEntries = GetAll().Where(f =>
                                             Compare(serie, f.Serie) &&
                                             Compare(variante, f.Variante) &&
                                             Compare(abmessung, f.Abmessung) &&
                                             Compare(filterklasse, f.Filterklasse)
                                            ).ToList();

            // A row is returned only when exactly one row matches; zero matches and several
            // matches both give null.
            if (allEntries != null && allEntries.Count() == 1)
            {
                return allEntries.First();
            }

            return null;
        }

        private bool Compare(object value1, object value2)
        {
            // Two nulls count as equal and a null against a value does not; otherwise value1's own
            // Equals decides, so strings match case-sensitively and "A" against "a" gives false.
            return (value1 != null && value1.Equals(value2)) || (value1 == null && value2 == null);
        }

        public override IEnumerable<Filter_Media_AktivkohleLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Filter_Media_AktivkohleLegacy.GetList(connection);
        }

        public override IEnumerable<Filter_Media_AktivkohleLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_Media_AktivkohleLegacy.GetList(whereCondition, connection);
        }
    }
}
