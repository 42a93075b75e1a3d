/*
 * Repository for Dimensions rows with a strict lookup by id and a list lookup by order code id.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class DimensionsRepository : BaseRepository<Dimensions>, IDimensionsRepository
    {
        public DimensionsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result served from the base cache.
        /// </summary>
        public new IEnumerable<DimensionsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<DimensionsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public DimensionsLegacy GetByKey(int dimensionsID)
        {
            // Throws InvalidOperationException when no row has this id.
            return First(x => x.DimensionsID == dimensionsID);
        }

        public IEnumerable<DimensionsLegacy> GetByOrderCodeId(int ordercodeId)
        {
            // Returns every row for the order code, or an empty list; no Valid filter is added.
            return Where(x => x.OrdercodeID == ordercodeId);
        }
    }
}
