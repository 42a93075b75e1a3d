using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Nozzle data can only be read in full or through a condition; this class offers no key
    /// lookup.
    /// </summary>
    public class QL_NozzlesRepository : Repository<QL_NozzlesLegacy>, IQL_NozzlesRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<QL_NozzlesLegacy> GetAll()
        {
            return QL_NozzlesLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<QL_NozzlesLegacy> Where(IWhereCondition whereCondition)
        {
            // The condition is forwarded unchanged and runs on a new connection from
            // CreateConnection.
            return QL_NozzlesLegacy.GetList(whereCondition, CreateConnection());
        }
        #endregion Methods
    }
}
