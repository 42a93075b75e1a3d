/*
 * Repository for Filter_Media_Aktivkohle on BaseRepository, with GetAll and Where forwarded under
 * Filter_Media_AktivkohleLegacy types. GetFilterData returns the first row matching serie,
 * variante, abmessung and filterklasse, or the default when none does.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_Media_AktivkohleRepository : BaseRepository<Filter_Media_Aktivkohle>, IFilter_Media_AktivkohleRepository
    {
        #region Constructors

        public Filter_Media_AktivkohleRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<Filter_Media_AktivkohleLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Filter_Media_AktivkohleLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Filter_Media_AktivkohleLegacy GetFilterData(string serie, string variante, string abmessung, string filterklasse, int? filterTiefe, string filterPackage)
        {
            // All four strings must equal their columns exactly. When several rows share these
            // four values, the base FirstOrDefault decides which one is returned.
            return FirstOrDefault(f => f.Serie == serie && f.Variante == variante && f.Abmessung == abmessung
                            && f.Filterklasse == filterklasse);
        }

        #endregion Methods
    }
}
