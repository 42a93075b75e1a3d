/*
 * Reads VFC_DefaultComponentFilter rows as VFC_DefaultComponentFilterLegacy through
 * BaseRepository. GetAll and Where forward to the base, and one lookup finds the filter row for a
 * combination of series and control component.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VFC_DefaultComponentFilterRepository : BaseRepository<VFC_DefaultComponentFilter>, IVFC_DefaultComponentFilterRepository
    {
        public VFC_DefaultComponentFilterRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<VFC_DefaultComponentFilterLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VFC_DefaultComponentFilterLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public VFC_DefaultComponentFilterLegacy GetByKey(string series, string controlComponent)
        {
            // Both Series and ControlComponent must be equal; the same series with a different
            // control component is a different row, and the base First decides what happens when
            // nothing matches.
            return First(x => x.Series == series && x.ControlComponent == controlComponent);
        }
    }
}
