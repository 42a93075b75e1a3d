/*
 * Repository for Filter_KSFS on BaseRepository, with GetAll and Where forwarded under
 * Filter_KSFSLegacy types. GetFilterData returns the first row whose variante, breite, hoehe and
 * tiefe all equal the arguments, or the default when none does.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_KSFSRepository : BaseRepository<Filter_KSFS>, IFilter_KSFSRepository
    {
        #region Constructors

        public Filter_KSFSRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<Filter_KSFSLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Filter_KSFSLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Filter_KSFSLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe)
        {
            // Variante narrows the dimension match, so rows of equal size under different variants
            // stay apart.
            return FirstOrDefault(f => f.Variante == variante && f.Breite == breite && f.Hoehe == hoehe && f.Tiefe == tiefe);
        }

        #endregion Methods
    }
}
