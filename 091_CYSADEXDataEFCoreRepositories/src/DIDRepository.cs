/*
 * Repository for DID rows with list lookups by market area and series, optionally nozzle or air
 * discharge type, and a strict single-row lookup by the full key.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class DIDRepository : BaseRepository<DID>, IDIDRepository
    {
        public DIDRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result served from the base cache.
        /// </summary>
        public new IEnumerable<DIDLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<DIDLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public IEnumerable<DIDLegacy> Get(string marketArea, string serie)
        {
            // Returns every match, or an empty list; no Valid filter is added, and each distinct
            // filter gets its own cache entry.
            return Where(x => x.MarketArea == marketArea && x.Serie == serie);
        }

        public IEnumerable<DIDLegacy> Get(string marketArea, string serie, string nozzle)
        {
            return Where(x => x.MarketArea == marketArea && x.Serie == serie && x.Nozzle == nozzle);
        }

        public IEnumerable<DIDLegacy> Get(string marketArea, int airDischargeType)
        {
            // The int is compared as text, e.g. 2 becomes "2", because AirDischargeType is held as
            // a string.
            return Where(x => x.AirDischargeType == airDischargeType.ToString() && x.MarketArea == marketArea);
        }

        public DIDLegacy GetByKey(int iD, string serie, string nozzle, string marketArea, bool valid)
        {
            // Valid is matched as passed; throws InvalidOperationException when no row matches.
            return First(x => x.Id == iD && x.Serie == serie && x.Nozzle == nozzle && x.MarketArea == marketArea && x.Valid == valid);
        }
    }
}
