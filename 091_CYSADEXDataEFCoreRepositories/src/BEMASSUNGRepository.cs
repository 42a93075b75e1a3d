/*
 * Repository for BEMASSUNG rows with a lookup by series and market area that returns null on no
 * match, and a strict lookup by the full key.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class BEMASSUNGRepository : BaseRepository<BEMASSUNG>, IBEMASSUNGRepository
    {
        public BEMASSUNGRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result served from the base cache.
        /// </summary>
        public new IEnumerable<BEMASSUNGLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<BEMASSUNGLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public BEMASSUNGLegacy Get(string serie, string marketArea)
        {
            // No Valid filter is added; if several rows match, the first from the cached list is
            // returned.
            return FirstOrDefault(x => x.Serie == serie && x.MarketArea == marketArea);
        }

        public BEMASSUNGLegacy GetByKey(int iD, string serie, string marketArea, bool valid)
        {
            // Valid is matched as passed, so invalid rows can be fetched; throws
            // InvalidOperationException when nothing matches.
            return First(x => x.Id == iD && x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid);
        }
    }
}
