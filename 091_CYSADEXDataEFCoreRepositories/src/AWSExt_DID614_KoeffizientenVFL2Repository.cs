/*
 * Repository for AWSExt_DID614_KoeffizientenVFL2 rows that takes its caching and filtering from
 * BaseRepository and adds a lookup by series and size.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class AWSExt_DID614_KoeffizientenVFL2Repository : BaseRepository<AWSExt_DID614_KoeffizientenVFL2>, IAWSExt_DID614_KoeffizientenVFL2Repository
    {
        public AWSExt_DID614_KoeffizientenVFL2Repository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result; the rows still come from the shared
        /// base cache entry.
        /// </summary>
        public new IEnumerable<AWSExt_DID614_KoeffizientenVFL2Legacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWSExt_DID614_KoeffizientenVFL2Legacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AWSExt_DID614_KoeffizientenVFL2Legacy GetByKey(string serie, string size)
        {
            // No Valid filter is added here, and First throws InvalidOperationException when no
            // row matches both values.
            return First(x => x.Serie == serie && x.Size == size);
        }
    }
}
