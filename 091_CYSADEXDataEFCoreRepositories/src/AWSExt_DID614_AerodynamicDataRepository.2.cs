/*
 * Serves AWSExt_DID614_AerodynamicData rows through BaseRepository, which does the querying,
 * locking and caching. GetAll and Where are hidden with new only so that their results are typed
 * as the Legacy model.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AWSExt_DID614_AerodynamicDataRepository : BaseRepository<AWSExt_DID614_AerodynamicData>, IAWSExt_DID614_AerodynamicDataRepository
    {
        public AWSExt_DID614_AerodynamicDataRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<AWSExt_DID614_AerodynamicDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWSExt_DID614_AerodynamicDataLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Matches series, nominal length and nozzle exactly. First throws
        /// InvalidOperationException when no row matches, and with several matches it returns
        /// whichever row comes first.
        /// </summary>
        public AWSExt_DID614_AerodynamicDataLegacy GetByKey(string serie, string nominal_Length, string nozzle)
        {
            return First(x => x.Serie == serie && x.Nominal_Length == nominal_Length && x.Nozzle == nozzle);
        }
    }
}
