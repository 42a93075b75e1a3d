/*
 * Repository for AWSExt_DID614_CapacityData rows that takes its caching and filtering from
 * BaseRepository and adds a lookup by series, nominal length and nozzle.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class AWSExt_DID614_CapacityDataRepository : BaseRepository<AWSExt_DID614_CapacityData>, IAWSExt_DID614_CapacityDataRepository
    {
        public AWSExt_DID614_CapacityDataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result; the rows still come from the shared
        /// base cache entry.
        /// </summary>
        public new IEnumerable<AWSExt_DID614_CapacityDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWSExt_DID614_CapacityDataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AWSExt_DID614_CapacityDataLegacy GetByKey(string serie, string nominal_Length, string nozzle)
        {
            // No Valid filter is added here, and First throws InvalidOperationException when no
            // row matches all three values.
            return First(x => x.Serie == serie && x.Nominal_Length == nominal_Length && x.Nozzle == nozzle);
        }
    }
}
