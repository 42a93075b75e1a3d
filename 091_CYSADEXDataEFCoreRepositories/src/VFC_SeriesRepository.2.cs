/*
 * Reads VFC_Series rows as VFC_SeriesLegacy through BaseRepository. GetAll and Where forward to
 * the base, and one lookup finds a row by series and size.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VFC_SeriesRepository : BaseRepository<VFC_Series>, IVFC_SeriesRepository
    {
        public VFC_SeriesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }
        public new IEnumerable<VFC_SeriesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_SeriesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public VFC_SeriesLegacy GetByKey(string series, string size)
        {
            // Size is compared as a string, so callers must pass it in exactly the textual form
            // stored in the rows, together with the matching Series.
            return First(x => x.Series == series && x.Size == size);
        }
    }
}
