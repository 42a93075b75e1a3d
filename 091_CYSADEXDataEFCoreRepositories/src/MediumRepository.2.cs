/*
 * Repository for medium rows. Besides the pass-through listing and filtering, it can select the
 * media of a series, given either a series object or its text.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class MediumRepository : BaseRepository<Medium>, IMediumRepository
    {
        public MediumRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<MediumLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<MediumLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Uses the series' SerieText, so a null series object fails here before any query runs.
        /// </summary>
        public IEnumerable<MediumLegacy> GetBySeries(Models.SerieLegacy series)
        {
            return GetBySeries(series.SerieText);
        }

        /// <summary>
        /// Filters on the Serie column by exact equality, so "ABC" and "abc " count as different
        /// series in this expression.
        /// </summary>
        public IEnumerable<MediumLegacy> GetBySeries(string series)
        {
            return Where(x => x.Serie == series);
        }
    }
}
