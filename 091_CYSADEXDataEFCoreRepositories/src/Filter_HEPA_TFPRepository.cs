/*
 * Looks up a HEPA TFP filter row by variant, numeric nominal size and casing height, optionally
 * also by diameter. Both overloads use FirstOrDefault on the inherited query.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_HEPA_TFPRepository : BaseRepository<Models.Filter_HEPA_TFP>, IFilter_HEPA_TFPRepository
    {
        public Filter_HEPA_TFPRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.Filter_HEPA_TFPLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.Filter_HEPA_TFPLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int diameter, int caseHeight)
        {
            // The size text is parsed before the query runs, so "610" becomes 610 for the integer
            // Nenngroesse column; null, non-numeric or out-of-range text throws here and never
            // reaches the query.
            var intSize = int.Parse(size);
            return FirstOrDefault(x => x.Variante == variante && x.Nenngroesse == intSize && x.Durchmesser == diameter && x.Gehausehoehe == caseHeight);
        }

        public Models.Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int caseHeight)
        {
            var intSize = int.Parse(size);
            return FirstOrDefault(x => x.Variante == variante && x.Nenngroesse == intSize && x.Gehausehoehe == caseHeight);
        }
    }
}
