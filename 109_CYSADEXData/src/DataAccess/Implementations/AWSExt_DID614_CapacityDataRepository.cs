/*
 * Provides AWSExt_DID614_CapacityDataLegacy rows. GetAll, Where and GetByKey each get a connection
 * from CreateConnection and pass it to the model's static reader, keeping nothing between calls.
 * The key shape matches the aerodynamic repository.
 */
using System.Data.Common;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using JetBrains.Annotations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    [UsedImplicitly]
    public class AWSExt_DID614_CapacityDataRepository : Repository<AWSExt_DID614_CapacityDataLegacy>, IAWSExt_DID614_CapacityDataRepository
    {

        public override IEnumerable<AWSExt_DID614_CapacityDataLegacy> GetAll()
        {
            return AWSExt_DID614_CapacityDataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<AWSExt_DID614_CapacityDataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_DID614_CapacityDataLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key is serie, nominal_Length and nozzle, all strings. Since every part is a string,
        /// the compiler cannot catch arguments given in the wrong order.
        /// </summary>
        public virtual AWSExt_DID614_CapacityDataLegacy GetByKey(string serie, string nominal_Length, string nozzle)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_DID614_CapacityDataLegacy.GetByKey(serie, nominal_Length, nozzle, connection);
        }
    }
}
