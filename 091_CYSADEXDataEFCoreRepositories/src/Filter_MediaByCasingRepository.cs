/*
 * Lists media rows for one series, nominal size and casing height. The rows are filtered through
 * the inherited predicate Where and then sorted with LINQ ordering.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_MediaByCasingRepository : BaseRepository<Models.Filter_MediaByCasing>, IFilter_MediaByCasingRepository
    {
        public Filter_MediaByCasingRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.Filter_MediaByCasingLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.Filter_MediaByCasingLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public IEnumerable<Models.Filter_MediaByCasingLegacy> GetList(string serie, string nominalSize, int casingHeight)
        {
            // The filter already fixes Serie, NominalSize and CasingHeight, so the first three
            // keys tie and the order effectively comes from FilterSerie, then Filterklasse, then
            // Construction; a null Construction sorts as an empty string, alongside rows whose
            // Construction is empty.
            return Where(x => x.Serie == serie && x.NominalSize == nominalSize && x.CasingHeight == casingHeight)
                .OrderBy(i => i.Serie)
                .ThenBy(i => i.NominalSize)
                .ThenBy(i => i.CasingHeight)
                .ThenBy(i => i.FilterSerie)
                .ThenBy(i => i.Filterklasse)
                .ThenBy(i => string.IsNullOrEmpty(i.Construction) ? string.Empty : i.Construction);
        }
    }
}
