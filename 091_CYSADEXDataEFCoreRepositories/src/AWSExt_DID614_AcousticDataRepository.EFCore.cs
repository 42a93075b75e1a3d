/*
 * Repository for AWSExt_DID614_AcousticData that forwards GetAll and Where to the base class with
 * AWSExt_DID614_AcousticDataLegacy results and adds a lookup by order code.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AWSExt_DID614_AcousticDataRepository : BaseRepository<AWSExt_DID614_AcousticData>, IAWSExt_DID614_AcousticDataRepository
    {
        public AWSExt_DID614_AcousticDataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AWSExt_DID614_AcousticDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWSExt_DID614_AcousticDataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Matches on OrderCode alone. If that code occurs in several rows, the inherited First
        /// picks the one returned.
        /// </summary>
        public AWSExt_DID614_AcousticDataLegacy GetByKey(string orderCode)
        {
            return First(x => x.OrderCode == orderCode);
        }
    }
}
