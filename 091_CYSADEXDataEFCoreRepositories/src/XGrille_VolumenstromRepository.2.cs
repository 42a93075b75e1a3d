/*
 * Reads XGrille_Volumenstrom rows as the Legacy model through the base repository and looks up one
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
    using XGrille_VolumenstromLegacy = Models.XGrille_VolumenstromLegacy;

    public class XGrille_VolumenstromRepository : BaseRepository<Models.XGrille_Volumenstrom>, IXGrille_VolumenstromRepository
    {
        public XGrille_VolumenstromRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<XGrille_VolumenstromLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<XGrille_VolumenstromLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Both L and H must match exactly, with no fallback to a nearby size, so a miss returns
        /// the default value rather than throwing.
        /// </summary>
        public XGrille_VolumenstromLegacy GetVolumenstromData(int l, int h)
        {
            return FirstOrDefault(f => f.L == l && f.H == h);
        }
    }
}
