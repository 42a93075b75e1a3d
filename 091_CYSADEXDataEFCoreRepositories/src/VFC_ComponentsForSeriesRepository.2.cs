/*
 * Passes VFC_ComponentsForSeries rows through BaseRepository as VFC_ComponentsForSeriesLegacy. It
 * has no keyed lookup of its own; callers filter only through the IWhereCondition-based Where or
 * take everything from GetAll.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VFC_ComponentsForSeriesRepository : BaseRepository<VFC_ComponentsForSeries>, IVFC_ComponentsForSeriesRepository
    {
        public VFC_ComponentsForSeriesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }
        /// <summary>
        /// Hides the base GetAll so that callers holding this class get a sequence typed as
        /// VFC_ComponentsForSeriesLegacy.
        /// </summary>
        public new IEnumerable<VFC_ComponentsForSeriesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_ComponentsForSeriesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
