using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Class OrderCodePartRepository.
    /// </summary>
    public class OrderCodePartRepository : Repository<OrderCodePartLegacy>, IOrderCodePartRepository
    {
        #region Methods
        #region Public Methods
        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<OrderCodePartLegacy> GetAll()
        {
            // Each call opens its own connection; rows are not cached between calls.
            return OrderCodePartLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<OrderCodePartLegacy> Where(IWhereCondition whereCondition)
        {
            // The condition is forwarded unchanged, so its columns must refer to
            // OrderCodePartLegacy.
            return OrderCodePartLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// Gets by key.
        /// </summary>
        /// <param name="orderCodePartID">The order code part identifier.</param>
        /// <returns>Item.</returns>
        public virtual OrderCodePartLegacy GetByKey(int orderCodePartID)
        {
            // Looks up a single order code part by its integer id on a new connection.
            return OrderCodePartLegacy.GetByKey(orderCodePartID, CreateConnection());
        }
        #endregion Public Methods
        #endregion Methods
    }
}
