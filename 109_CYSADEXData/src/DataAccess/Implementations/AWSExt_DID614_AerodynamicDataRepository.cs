/*
 * Supplies AWSExt_DID614_AerodynamicDataLegacy rows for the repository contract. Each method gets
 * a connection from the base class and hands it to a static method on the model, which runs the
 * read. This class adds only the three-part key lookup on top of GetAll and Where.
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
    public class AWSExt_DID614_AerodynamicDataRepository : Repository<AWSExt_DID614_AerodynamicDataLegacy>, IAWSExt_DID614_AerodynamicDataRepository
    {

        public override IEnumerable<AWSExt_DID614_AerodynamicDataLegacy> GetAll()
        {
            return AWSExt_DID614_AerodynamicDataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<AWSExt_DID614_AerodynamicDataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_DID614_AerodynamicDataLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key is three strings in the order serie, nominal_Length, nozzle. Swapping arguments
        /// at a call site would still compile but would look up a different key.
        /// </summary>
        public virtual AWSExt_DID614_AerodynamicDataLegacy GetByKey(string serie, string nominal_Length, string nozzle)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_DID614_AerodynamicDataLegacy.GetByKey(serie, nominal_Length, nozzle, connection);
        }
    }
}
