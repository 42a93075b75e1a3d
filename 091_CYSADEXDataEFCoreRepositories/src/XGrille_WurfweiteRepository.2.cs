/*
 * Reads XGrille_Wurfweite rows as the Legacy model through the base repository and looks up one
 * row by its exact L and H values.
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
    using XGrille_WurfweiteLegacy = Models.XGrille_WurfweiteLegacy;

    public class XGrille_WurfweiteRepository : BaseRepository<Models.XGrille_Wurfweite>, IXGrille_WurfweiteRepository
    {
        public XGrille_WurfweiteRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<XGrille_WurfweiteLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<XGrille_WurfweiteLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Both L and H must match exactly, with no fallback to a nearby size; a miss returns the
        /// default value rather than throwing.
        /// </summary>
        public XGrille_WurfweiteLegacy GetWurfseiteData(int l, int h)
        {
            return FirstOrDefault(f => f.L == l && f.H == h);
        }
    }
}
