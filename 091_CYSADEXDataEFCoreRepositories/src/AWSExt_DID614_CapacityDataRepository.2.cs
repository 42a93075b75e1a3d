/*
 * Serves AWSExt_DID614_CapacityData rows through BaseRepository, which runs the queries under a
 * lock on the context and caches them. The new GetAll and Where only retype the base results as
 * the Legacy model.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AWSExt_DID614_CapacityDataRepository : BaseRepository<AWSExt_DID614_CapacityData>, IAWSExt_DID614_CapacityDataRepository
    {
        public AWSExt_DID614_CapacityDataRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<AWSExt_DID614_CapacityDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWSExt_DID614_CapacityDataLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Exact match on series, nominal length and nozzle. First throws InvalidOperationException
        /// when nothing matches, so this lookup cannot be used to test whether a row exists.
        /// </summary>
        public AWSExt_DID614_CapacityDataLegacy GetByKey(string serie, string nominal_Length, string nozzle)
        {
            return First(x => x.Serie == serie && x.Nominal_Length == nominal_Length && x.Nozzle == nozzle);
        }
    }
}
