/*
 * Reads WG_TechnischeDaten rows through the base repository, re-types the GetAll and Where results
 * as the Legacy model, and looks up one row by its Variante value.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Implementations;
    using CYSADEX.Data.DataConditions.Interfaces;
    using global::System;
    using global::System.Collections.Generic;
    using global::System.ComponentModel.DataAnnotations.Schema;
    using global::System.Linq;
    using Models = CYSADEX.Data.Models;
    using WG_TechnischeDatenLegacy = Models.WG_TechnischeDatenLegacy;

    public class WG_TechnischeDatenRepository : BaseRepository<Models.WG_TechnischeDaten>, IWG_TechnischeDatenRepository
    {
        public WG_TechnischeDatenRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<WG_TechnischeDatenLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<WG_TechnischeDatenLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Matches on Variante in this table's rows. It gives the default value when no row
        /// matches, and duplicates have no defined order, so any matching row may come back.
        /// </summary>
        public WG_TechnischeDatenLegacy GetWGBerechnungdata(string variante)
        {
            return FirstOrDefault(f => f.Variante == variante);
        }
    }
}
