/*
 * Thin repository for DR_JetAngleFactor rows. GetAll and Where forward to BaseRepository, which
 * caches GetAll per repository type and may add a Valid filter to conditions, and they return the
 * results typed as the Legacy model.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class DR_JetAngleFactorRepository : BaseRepository<DR_JetAngleFactor>, IDR_JetAngleFactorRepository
    {
        public DR_JetAngleFactorRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<DR_JetAngleFactorLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<DR_JetAngleFactorLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
