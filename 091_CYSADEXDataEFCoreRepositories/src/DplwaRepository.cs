/*
 * Repository for Dplwa rows with list lookups by series and market area, optionally narrowed by
 * supply/extract air, and a strict lookup by the full key.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class DplwaRepository : BaseRepository<Dplwa>, IdplwaRepository
    {
        public DplwaRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result served from the base cache.
        /// </summary>
        public new IEnumerable<dplwaLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<dplwaLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public dplwaLegacy GetByKey(long iD, string serie, string marketArea, bool valid, string sUPPLY_EXTRACT_AIR)
        {
            // The id is a long here; Valid is matched as passed, and First throws
            // InvalidOperationException when nothing matches.
            return First(x => x.Id == iD && x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid && x.SUPPLY_EXTRACT_AIR == sUPPLY_EXTRACT_AIR);
        }

        public IEnumerable<dplwaLegacy> Get(string marketArea, string serie)
        {
            // Returns all matches, or an empty list; no Valid filter is added, so invalid rows are
            // included.
            return Where(x => x.Serie == serie && x.MarketArea == marketArea);
        }

        public IEnumerable<dplwaLegacy> Get(string marketArea, string serie, string supplyExtractAir)
        {
            // Narrows the previous lookup by supply/extract air; each distinct filter is cached
            // separately.
            return Where(x => x.Serie == serie && x.MarketArea == marketArea && x.SUPPLY_EXTRACT_AIR == supplyExtractAir);
        }
    }
}
