/*
 * Repository for Filter_Media on BaseRepository, with GetAll and Where forwarded under
 * Filter_MediaLegacy types. GetFilterData returns the first row that matches six fields at once,
 * or the default when none does.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_MediaRepository : BaseRepository<Filter_Media>, IFilter_MediaRepository
    {
        #region Constructors

        public Filter_MediaRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<Filter_MediaLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Filter_MediaLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Filter_MediaLegacy GetFilterData(string serie, string variante, string abmessung, string filterklasse, int? faltenTiefe, string filterPackage)
        {
            // faltenTiefe is matched against the FT column and filterPackage against Filterpaket,
            // and all six tests must hold together.
            return FirstOrDefault(f => f.Serie == serie && f.Variante == variante && f.Abmessung == abmessung && f.Filterklasse == filterklasse &&
                f.FT == faltenTiefe && f.Filterpaket == filterPackage);
        }

        #endregion Methods
    }
}
