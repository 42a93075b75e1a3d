/*
 * Repository for Filter_HEPA_TFP on BaseRepository, with GetAll and Where forwarded under
 * Filter_HEPA_TFPLegacy types. Two GetFilterData overloads take size as a string, parse it to an
 * int and return the first matching row or the default.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_HEPA_TFPRepository : BaseRepository<Filter_HEPA_TFP>, IFilter_HEPA_TFPRepository
    {
        #region Constructors

        public Filter_HEPA_TFPRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<Filter_HEPA_TFPLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Filter_HEPA_TFPLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int diameter, int caseHeight)
        {
            // int.Parse runs before the query, so a null, non-numeric or out-of-range size throws
            // at once. A size of "610" becomes 610 and is compared exactly with Nenngroesse.
            int intSize = int.Parse(size);
            return FirstOrDefault(x => x.Variante == variante && x.Nenngroesse == intSize && x.Durchmesser == diameter && x.Gehausehoehe == caseHeight);
        }
        /// <summary>
        /// Same as the overload above, without the diameter test.
        /// </summary>
        public Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int caseHeight)
        {
            int intSize = int.Parse(size);
            return FirstOrDefault(x => x.Variante == variante && x.Nenngroesse == intSize && x.Gehausehoehe == caseHeight);
        }
        #endregion Methods
    }
}
