/*
 * Reads AWSExt_DID614_AcousticDataLegacy rows through the common Repository contract. GetAll,
 * Where and GetByKey each take a connection from CreateConnection and give it to the matching
 * static method on the model. No state is shared between calls.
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
    public class AWSExt_DID614_AcousticDataRepository : Repository<AWSExt_DID614_AcousticDataLegacy>, IAWSExt_DID614_AcousticDataRepository
    {

        public override IEnumerable<AWSExt_DID614_AcousticDataLegacy> GetAll()
        {
            return AWSExt_DID614_AcousticDataLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// The condition object goes to the model as is, so building the filter is left to the
        /// model's GetList.
        /// </summary>
        public override IEnumerable<AWSExt_DID614_AcousticDataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_DID614_AcousticDataLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// A single orderCode string forms the whole key.
        /// </summary>
        public virtual AWSExt_DID614_AcousticDataLegacy GetByKey(string orderCode)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_DID614_AcousticDataLegacy.GetByKey(orderCode, connection);
        }
    }
}
