/*
 * Repository for default order code rows with a lookup by series that returns null on no match and
 * a strict lookup by series and code.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class DefaultOrdercodeRepository : BaseRepository<Legacy_DefaultOrdercode>, IDefaultOrdercodeRepository
    {
        public DefaultOrdercodeRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result served from the base cache.
        /// </summary>
        public new IEnumerable<Legacy_DefaultOrdercodeLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Legacy_DefaultOrdercodeLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Legacy_DefaultOrdercodeLegacy Get(string serie)
        {
            // No Valid filter is added; with several rows for one series, the first from the
            // cached list is returned.
            return FirstOrDefault(x => x.Serie == serie);
        }

        public Legacy_DefaultOrdercodeLegacy GetByKey(string serie, string defaultOrdercode)
        {
            // Throws InvalidOperationException when no row has both values.
            return First(x => x.Serie == serie && x.DefaultOrdercode == defaultOrdercode);
        }
    }
}
