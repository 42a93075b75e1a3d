/*
 * Gives AWSExt_PKV2Legacy rows through the shared Repository contract. Each method gets a
 * connection from CreateConnection and hands it to a static method on the model, which does the
 * reading.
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
    public class AWSExt_PKV2Repository : Repository<AWSExt_PKV2Legacy>, IAWSExt_PKV2Repository
    {

        public override IEnumerable<AWSExt_PKV2Legacy> GetAll()
        {
            return AWSExt_PKV2Legacy.GetList(CreateConnection());
        }

        public override IEnumerable<AWSExt_PKV2Legacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_PKV2Legacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The two-part key is serie followed by beamWidth. Both are strings, so argument order is
        /// the caller's responsibility.
        /// </summary>
        public virtual AWSExt_PKV2Legacy GetByKey(string serie, string beamWidth)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_PKV2Legacy.GetByKey(serie, beamWidth, connection);
        }
    }
}
