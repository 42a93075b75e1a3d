/*
 * Finds a single Filter_MediaLegacy row: GetFilterData loads every row through GetAll and keeps
 * those whose six fields match the arguments under Compare, which lets null match only null.
 * GetAll and Where forward to the model's GetList with a connection from CreateConnection.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_MediaRepository : Repository<Filter_MediaLegacy>, IFilter_MediaRepository
    {
        public Filter_MediaLegacy GetFilterData(string serie, string variante, string abmessung, string filterklasse, int? faltenTiefe, string filterPackage)
        {
            IEnumerable<Filter_MediaLegacy> filterMedia = GetAll()
                .Where(f => Compare(serie, f.Serie) &&
                            Compare(variante, f.Variante) &&
                            Compare(abmessung, f.Abmessung) &&
                            Compare(filterklasse, f.Filterklasse) &&
                            Compare(faltenTiefe, f.FT) &&
                            Compare(filterPackage, f.Filterpaket))
                .ToList();

            // A row is returned only when exactly one matches; zero matches and two or more both
            // give null, so an ambiguous set of arguments looks the same as a missing one.
            if (filterMedia == null || filterMedia.Count() != 1)
            {
                return null;
            }

            return filterMedia.First();
        }

        private bool Compare(object value1, object value2)
        {
            // Null matches only null; otherwise value1.Equals decides, so Compare(null, null) is
            // true while Compare("A", null) and Compare(null, "A") are false. A faltenTiefe with
            // no value boxes to null and therefore matches only a null FT.
            return (value1 != null && value1.Equals(value2)) || (value1 == null && value2 == null);
        }

        public override IEnumerable<Filter_MediaLegacy> GetAll()
        {
            return Filter_MediaLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filter_MediaLegacy> Where(IWhereCondition whereCondition)
        {
            return Filter_MediaLegacy.GetList(whereCondition, CreateConnection());
        }
    }
}
