/*
 * Repository for Filter_KSF on BaseRepository, with GetAll and Where forwarded under
 * Filter_KSFLegacy types. GetFilterData looks up a row only by its three dimensions breite, hoehe
 * and tiefe, with no variant test.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_KSFRepository : BaseRepository<Filter_KSF>, IFilter_KSFRepository
    {
        #region Constructors

        public Filter_KSFRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<Filter_KSFLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Filter_KSFLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Returns the first row matching breite, hoehe and tiefe, or the default when none matches.
        /// </summary>
        public Filter_KSFLegacy GetFilterData(int breite, int hoehe, int tiefe)
        {
            // All three dimensions must be equal at once, so a row that matches width and height
            // but has another depth is not returned.
            return FirstOrDefault(x => x.Breite == breite && x.Hoehe == hoehe && x.Tiefe == tiefe);
        }

        #endregion Methods
    }
}
