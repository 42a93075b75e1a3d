/*
 * Repository for DR_JetAngleFactor rows that exposes the base cached GetAll and condition-based
 * Where under Legacy-typed results.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class DR_JetAngleFactorRepository : BaseRepository<DR_JetAngleFactor>, IDR_JetAngleFactorRepository
    {
        public DR_JetAngleFactorRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        public new IEnumerable<DR_JetAngleFactorLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Condition queries get the base Valid filter unless the condition constrains validity
        /// itself.
        /// </summary>
        public new IEnumerable<DR_JetAngleFactorLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
