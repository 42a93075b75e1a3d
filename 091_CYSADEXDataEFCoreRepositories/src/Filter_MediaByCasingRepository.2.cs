/*
 * Repository for Filter_MediaByCasing on BaseRepository, with GetAll and Where forwarded as
 * one-liners typed Filter_MediaByCasingLegacy. GetList keeps the rows for one serie, nominal size
 * and casing height and returns them in a fixed sort order.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_MediaByCasingRepository : BaseRepository<Filter_MediaByCasing>, IFilter_MediaByCasingRepository
    {
        #region Constructors

        public Filter_MediaByCasingRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods
        
        public new IEnumerable<Filter_MediaByCasingLegacy> GetAll() { return base.GetAll(); }
        
        public new IEnumerable<Filter_MediaByCasingLegacy> Where(IWhereCondition conditions) { return base.Where(conditions); }

        public IEnumerable<Filter_MediaByCasingLegacy> GetList(string serie, string nominalSize, int casingHeight)
        {
            // The three filtered fields are equal across every result, so the first three sort
            // keys leave all rows tied. The order actually comes from FilterSerie, then
            // Filterklasse, then Construction.
            return Where(x => x.Serie == serie && x.NominalSize == nominalSize && x.CasingHeight == casingHeight)
                .OrderBy(i => i.Serie)
                .ThenBy(i => i.NominalSize)
                .ThenBy(i => i.CasingHeight)
                .ThenBy(i => i.FilterSerie)
                .ThenBy(i => i.Filterklasse)
                .ThenBy(i => string.IsNullOrEmpty(i.Construction) ? string.Empty : i.Construction);
        }

        #endregion Methods
    }
}
