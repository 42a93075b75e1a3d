/*
 * Reads Filter_KSFSSP rows as Legacy models. GetFilterData returns the first row matching a
 * variant plus width, height and depth, using the inherited FirstOrDefault.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_KSFSSPRepository : BaseRepository<Models.Filter_KSFSSP>, IFilter_KSFSSPRepository
    {
        public Filter_KSFSSPRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.Filter_KSFSSPLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.Filter_KSFSSPLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.Filter_KSFSSPLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe)
        {
            // All four conditions are joined with AND, so a row that differs in any one of them is
            // skipped.
            return FirstOrDefault(f => f.Variante == variante && f.Breite == breite && f.Hoehe == hoehe && f.Tiefe == tiefe);
        }
    }
}
