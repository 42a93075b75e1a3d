using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Class OrderCodeRepository.
    /// </summary>
    public class OrderCodeRepository : Repository<OrderCodeLegacy>, IOrderCodeRepository
    {
        #region Methods
        #region Public Methods
        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<OrderCodeLegacy> GetAll()
        {
            // Each read opens its own connection; no results are cached between calls.
            return OrderCodeLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<OrderCodeLegacy> Where(IWhereCondition whereCondition)
        {
            // The condition is passed through as given, so its columns must belong to
            // OrderCodeLegacy.
            return OrderCodeLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// Gets by key.
        /// </summary>
        /// <param name="orderCodeID">The order code identifier.</param>
        /// <returns>Item.</returns>
        public virtual OrderCodeLegacy GetByKey(int orderCodeID)
        {
            // Looks up one order code by its integer id on a fresh connection.
            return OrderCodeLegacy.GetByKey(orderCodeID, CreateConnection());
        }
        #endregion Public Methods
        #endregion Methods
    }
}
