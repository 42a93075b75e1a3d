/*
 * Repository for DR_AeroDynamicsData rows that exposes the base cached GetAll and condition-based
 * Where under Legacy-typed results.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class DR_AeroDynamicsDataRepository : BaseRepository<DR_AeroDynamicsData>, IDR_AeroDynamicsDataRepository
    {
        public DR_AeroDynamicsDataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        public new IEnumerable<DR_AeroDynamicsDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Condition queries get the base Valid filter unless the condition constrains validity
        /// itself.
        /// </summary>
        public new IEnumerable<DR_AeroDynamicsDataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
