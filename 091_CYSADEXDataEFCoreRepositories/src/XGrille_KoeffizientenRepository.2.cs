/*
 * Reads XGrille_Koeffizienten rows as the Legacy model through the base repository and offers two
 * lookups: one by XGrilleID, and one by Material together with Koeffizient.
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
    using XGrille_KoeffizientenLegacy = Models.XGrille_KoeffizientenLegacy;

    public class XGrille_KoeffizientenRepository : BaseRepository<Models.XGrille_Koeffizienten>, IXGrille_KoeffizientenRepository
    {
        public XGrille_KoeffizientenRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<XGrille_KoeffizientenLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<XGrille_KoeffizientenLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Throws InvalidOperationException when no row has this XGrilleID.
        /// </summary>
        public XGrille_KoeffizientenLegacy GetByKey(int xGrilleID)
        {
            return base.First(x => x.XGrilleID == xGrilleID);
        }

        /// <summary>
        /// Both Material and Koeffizient must match. Unlike GetByKey, a miss returns the default
        /// value instead of throwing.
        /// </summary>
        public XGrille_KoeffizientenLegacy GetKoeffizientenData(string material, int coefficient)
        {
            return FirstOrDefault(f => f.Material == material && f.Koeffizient == coefficient);
        }
    }
}
