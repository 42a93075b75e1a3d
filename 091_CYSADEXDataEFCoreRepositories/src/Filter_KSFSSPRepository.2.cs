/*
 * Repository for Filter_KSFSSP on BaseRepository. It forwards GetAll and Where to the base, typed
 * as Filter_KSFSSPLegacy. GetFilterData picks a row by variante plus the three dimensions through
 * FirstOrDefault.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_KSFSSPRepository : BaseRepository<Filter_KSFSSP>, IFilter_KSFSSPRepository
    {
        #region Constructors

        public Filter_KSFSSPRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<Filter_KSFSSPLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Filter_KSFSSPLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Filter_KSFSSPLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe)
        {
            // A row that matches only some of the four values does not count. The result comes
            // from the base FirstOrDefault.
            return FirstOrDefault(f => f.Variante == variante && f.Breite == breite && f.Hoehe == hoehe && f.Tiefe == tiefe);
        }

        #endregion Methods
    }
}
