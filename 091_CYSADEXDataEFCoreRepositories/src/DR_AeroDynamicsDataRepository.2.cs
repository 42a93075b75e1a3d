/*
 * Serves DR_AeroDynamicsData rows through BaseRepository with no lookups of its own. GetAll and
 * Where are hidden with new only so that they return the Legacy model type; caching, locking and
 * the automatic Valid filter of Where stay in the base class.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DR_AeroDynamicsDataRepository : BaseRepository<DR_AeroDynamicsData>, IDR_AeroDynamicsDataRepository
    {
        public DR_AeroDynamicsDataRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<DR_AeroDynamicsDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<DR_AeroDynamicsDataLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
