/*
 * Reads WG_Berechnung rows through the base repository, re-types the GetAll and Where results as
 * the Legacy model, and looks up one row by its Variante value.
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
    using WG_BerechnungLegacy = Models.WG_BerechnungLegacy;

    public class WG_BerechnungRepository : BaseRepository<Models.WG_Berechnung>, IWG_BerechnungRepository
    {
        public WG_BerechnungRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<WG_BerechnungLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<WG_BerechnungLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Returns the first row whose Variante equals the argument, or the type's default value
        /// when none does. With several matches, no ordering decides which row comes first.
        /// </summary>
        public WG_BerechnungLegacy GetWGBerechnungData(string variante)
        {
            return FirstOrDefault(f => f.Variante == variante);
        }
    }
}
