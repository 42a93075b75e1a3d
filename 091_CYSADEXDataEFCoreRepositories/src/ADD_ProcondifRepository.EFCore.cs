/*
 * Repository for ADD_Procondif over CysadexCoreDbContext that adds no queries of its own and only
 * re-exposes the inherited GetAll and Where with ADD_ProcondifLegacy results.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class ADD_ProcondifRepository : BaseRepository<ADD_Procondif>, IADD_ProcondifRepository
    {
        public ADD_ProcondifRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        /// <summary>
        /// `new` hides the base member, so a caller holding a BaseRepository reference still
        /// reaches the base method.
        /// </summary>
        public new IEnumerable<ADD_ProcondifLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<ADD_ProcondifLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
