/*
 * Repository for AWSExt_PKV2 rows that takes its caching and filtering from BaseRepository and
 * adds a lookup by series and beam width.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class AWSExt_PKV2Repository : BaseRepository<AWSExt_PKV2>, IAWSExt_PKV2Repository
    {
        public AWSExt_PKV2Repository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result served from the base cache.
        /// </summary>
        public new IEnumerable<AWSExt_PKV2Legacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWSExt_PKV2Legacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AWSExt_PKV2Legacy GetByKey(string serie, string beamWidth)
        {
            // No Valid filter is added here; First throws InvalidOperationException when nothing
            // matches.
            return First(x => x.Serie == serie && x.BeamWidth == beamWidth);
        }
    }
}
