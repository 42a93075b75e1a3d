/*
 * Serves Dp rows through BaseRepository, typed as dpLegacy. It offers a list lookup by market
 * area, series and supply/extract air value, and a strict single-row lookup.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DpRepository : BaseRepository<Dp>, IdpRepository
    {
        public DpRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<dpLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<dpLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Returns every match, or an empty sequence when there are none. No Valid filter is
        /// applied on this lambda path.
        /// </summary>
        public IEnumerable<dpLegacy> Get(string marketArea, string serie, string supplyExtractAir)
        {
            return Where(x => x.MarketArea == marketArea && x.Serie == serie && x.SUPPLY_EXTRACT_AIR == supplyExtractAir);
        }

        /// <summary>
        /// The parameter names keep their odd casing. All five values must match, and First throws
        /// InvalidOperationException otherwise.
        /// </summary>
        public dpLegacy GetByKey(int iD, string sERIE, string marketArea, bool vALID, string sUPPLY_EXTRACT_AIR)
        {
            return First(x => x.Id == iD && x.Serie == sERIE && x.MarketArea == marketArea
            && x.Valid == vALID && x.SUPPLY_EXTRACT_AIR == sUPPLY_EXTRACT_AIR);
        }
    }
}
