/*
 * Reads Filter_MediaByCasingLegacy rows; GetList fetches the rows for a serie, nominal size and
 * casing height through the model with a connection from CreateConnection and returns them in a
 * fixed order, while GetAll and Where forward unchanged.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_MediaByCasingRepository : Repository<Filter_MediaByCasingLegacy>, IFilter_MediaByCasingRepository
    {
        public IEnumerable<Filter_MediaByCasingLegacy> GetList(string serie, string nominalSize, int casingHeight)
        {
            // LINQ sorts are stable and deferred, so rows tying on all six keys keep GetList's
            // order, and the sort runs only when the result is enumerated.
            return Filter_MediaByCasingLegacy.GetList(serie, nominalSize, casingHeight, CreateConnection())
                .OrderBy(i => i.Serie)
                .ThenBy(i => i.NominalSize)
                .ThenBy(i => i.CasingHeight)
                .ThenBy(i => i.FilterSerie)
                .ThenBy(i => i.Filterklasse)
                .ThenBy(i => string.IsNullOrEmpty(i.Construction) ? string.Empty : i.Construction);
        }

        public override IEnumerable<Filter_MediaByCasingLegacy> GetAll()
        {
            return Filter_MediaByCasingLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filter_MediaByCasingLegacy> Where(IWhereCondition whereCondition)
        {
            return Filter_MediaByCasingLegacy.GetList(whereCondition, CreateConnection());
        }
    }
}
