/*
 * Reads DimensionsLegacy rows. Besides GetAll, Where and GetByKey, each of which hands a
 * connection from CreateConnection to the model, it adds a lookup by order code that is built on
 * top of Where.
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
    public class DimensionsRepository : Repository<DimensionsLegacy>, IDimensionsRepository
    {
        /// <summary>
        /// This method calls Where instead of the model directly, so an override of Where in a
        /// subclass also changes this lookup. The filter is an EqualCondition on Column.OrdercodeID
        /// with the given int.
        /// </summary>
        public IEnumerable<DimensionsLegacy> GetByOrderCodeId(int ordercodeId)
        {
            return Where(new EqualCondition(DimensionsLegacy.Column.OrdercodeID, ordercodeId));
        }

        public override IEnumerable<DimensionsLegacy> GetAll()
        {
            return DimensionsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<DimensionsLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return DimensionsLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key is the single int dimensionsID.
        /// </summary>
        public virtual DimensionsLegacy GetByKey(int dimensionsID)
        {
            DbConnection connection = CreateConnection();

            return DimensionsLegacy.GetByKey(dimensionsID, connection);
        }
    }
}
