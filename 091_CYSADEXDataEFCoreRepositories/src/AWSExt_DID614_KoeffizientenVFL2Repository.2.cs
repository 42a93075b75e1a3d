/*
 * Serves AWSExt_DID614_KoeffizientenVFL2 rows through BaseRepository. The new GetAll and Where
 * forward to the cached base queries and expose the results typed as the Legacy model.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AWSExt_DID614_KoeffizientenVFL2Repository : BaseRepository<AWSExt_DID614_KoeffizientenVFL2>, IAWSExt_DID614_KoeffizientenVFL2Repository
    {
        public AWSExt_DID614_KoeffizientenVFL2Repository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<AWSExt_DID614_KoeffizientenVFL2Legacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWSExt_DID614_KoeffizientenVFL2Legacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Keyed by series and size, and First throws InvalidOperationException on no match. The
        /// lambda goes through BaseRepository.Where, so the result may come from the cache.
        /// </summary>
        public AWSExt_DID614_KoeffizientenVFL2Legacy GetByKey(string serie, string size)
        {
            return First(x => x.Serie == serie && x.Size == size);
        }
    }
}
