/*
 * Repository for Filter_HEPA on BaseRepository, with GetAll and Where forwarded under
 * Filter_HEPALegacy types. Two GetFilterData overloads return the first match or the default: one
 * also matches diameter, the other leaves it out.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_HEPARepository : BaseRepository<Filter_HEPA>, IFilter_HEPARepository
    {
        #region Constructors

        public Filter_HEPARepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<Filter_HEPALegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Filter_HEPALegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Filter_HEPALegacy GetFilterData(string variante, string size, int diameter, int caseHeight)
        {
            // size is matched with Contains, so any Nenngroesse_VDW that holds it as a substring
            // qualifies. Durchmesser is compared through its Value member.
            return FirstOrDefault(f => f.Variante == variante && f.Nenngroesse_VDW.Contains(size) && f.Durchmesser.Value == diameter && f.Gehausehoehe == caseHeight);
        }

        public Filter_HEPALegacy GetFilterData(string variante, string size, int caseHeight)
        {
            // Same search as the overload above, without the diameter test.
            return FirstOrDefault(f => f.Variante == variante && f.Nenngroesse_VDW.Contains(size) && f.Gehausehoehe == caseHeight);
        }

        #endregion Methods
    }
}
