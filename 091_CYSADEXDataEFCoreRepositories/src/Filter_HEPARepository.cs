/*
 * Finds a HEPA filter row by variant, a nominal-size substring and casing height, with or without
 * a diameter. Both overloads return the first match through FirstOrDefault.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_HEPARepository : BaseRepository<Models.Filter_HEPA>, IFilter_HEPARepository
    {
        public Filter_HEPARepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.Filter_HEPALegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.Filter_HEPALegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.Filter_HEPALegacy GetFilterData(string variante, string size, int diameter, int caseHeight)
        {
            // Contains is a substring test, so a size of "6" would match any stored size text
            // containing a 6, and an empty size matches every value; with several hits, the first
            // row returned wins.
            return FirstOrDefault(f =>
                 f.Variante == variante
              && f.Nenngroesse_VDW.Contains(size)
              && f.Durchmesser == diameter
              && f.Gehausehoehe == caseHeight);
        }

        public Models.Filter_HEPALegacy GetFilterData(string variante, string size, int caseHeight)
        {
            return FirstOrDefault(f =>
                 f.Variante == variante
              && f.Nenngroesse_VDW.Contains(size) 
              && f.Gehausehoehe == caseHeight);
        }
    }
}
