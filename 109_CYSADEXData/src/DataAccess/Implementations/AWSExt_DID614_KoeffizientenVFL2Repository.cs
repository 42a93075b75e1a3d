/*
 * Reads AWSExt_DID614_KoeffizientenVFL2Legacy rows. Each method asks the base Repository for a
 * connection and passes it, with any filter or key parts, to the matching static method on the
 * model. No data is cached, so each call goes back to the model.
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
    public class AWSExt_DID614_KoeffizientenVFL2Repository : Repository<AWSExt_DID614_KoeffizientenVFL2Legacy>, IAWSExt_DID614_KoeffizientenVFL2Repository
    {

        public override IEnumerable<AWSExt_DID614_KoeffizientenVFL2Legacy> GetAll()
        {
            return AWSExt_DID614_KoeffizientenVFL2Legacy.GetList(CreateConnection());
        }

        public override IEnumerable<AWSExt_DID614_KoeffizientenVFL2Legacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_DID614_KoeffizientenVFL2Legacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// This is a two-part string key. Serie comes first, then size; both are forwarded in that
        /// order to the model's GetByKey.
        /// </summary>
        public virtual AWSExt_DID614_KoeffizientenVFL2Legacy GetByKey(string serie, string size)
        {
            DbConnection connection = CreateConnection();

            return AWSExt_DID614_KoeffizientenVFL2Legacy.GetByKey(serie, size, connection);
        }
    }
}
