/*
 * Serves Dplwa rows through BaseRepository, typed as dplwaLegacy. Besides the retyped GetAll and
 * Where, it offers a strict lookup by Id and four columns, and two list lookups by market area and
 * series.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DplwaRepository : BaseRepository<Dplwa>, IdplwaRepository
    {
        public DplwaRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<dplwaLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<dplwaLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Id is a long here. First throws InvalidOperationException when no row matches all five
        /// values.
        /// </summary>
        public dplwaLegacy GetByKey(long iD, string serie, string marketArea, bool valid, string sUPPLY_EXTRACT_AIR)
        {
            return First(x => x.Id == iD && x.Serie == serie && x.MarketArea == marketArea
            && x.Valid == valid && x.SUPPLY_EXTRACT_AIR == sUPPLY_EXTRACT_AIR);
        }

        /// <summary>
        /// The arguments come in the order market area, then series. Returns all matches, possibly
        /// from the Where(lambda) cache, and does not filter on Valid.
        /// </summary>
        public IEnumerable<dplwaLegacy> Get(string marketArea, string serie)
        {
            return Where(x => x.Serie == serie && x.MarketArea == marketArea);
        }

        /// <summary>
        /// Narrows the previous overload by the supply/extract air value.
        /// </summary>
        public IEnumerable<dplwaLegacy> Get(string marketArea, string serie, string supplyExtractAir)
        {
            return Where(x => x.Serie == serie && x.MarketArea == marketArea && x.SUPPLY_EXTRACT_AIR == supplyExtractAir);
        }
    }
}
