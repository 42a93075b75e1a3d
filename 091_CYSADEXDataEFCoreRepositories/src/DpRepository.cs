/*
 * Repository for Dp rows with a list lookup by market area, series and supply/extract air, and a
 * strict lookup by the full key including Valid.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class DpRepository : BaseRepository<Dp>, IdpRepository
    {
        public DpRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result served from the base cache.
        /// </summary>
        public new IEnumerable<dpLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<dpLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public IEnumerable<dpLegacy> Get(string marketArea, string serie, string supplyExtractAir)
        {
            // Returns all matches, or an empty list, including invalid rows since no Valid filter
            // is added.
            return Where(x => x.MarketArea == marketArea && x.Serie == serie && x.SUPPLY_EXTRACT_AIR == supplyExtractAir);
        }

        public dpLegacy GetByKey(int iD, string sERIE, string marketArea, bool vALID, string sUPPLY_EXTRACT_AIR)
        {
            // Valid is matched as passed; throws InvalidOperationException when no row matches all
            // five values.
            return First(x => x.Id == iD && x.Serie == sERIE && x.MarketArea == marketArea && x.Valid == vALID && x.SUPPLY_EXTRACT_AIR == sUPPLY_EXTRACT_AIR);
        }
    }
}
