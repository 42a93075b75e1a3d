/*
 * Reads QLD_AeroDynamicsDataLegacy rows by forwarding each request to the model's static GetList
 * or GetByKey, with a connection from CreateConnection on every call. A single row is looked up by
 * a four-part key rather than by one id.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class QLD_AeroDynamicsDataRepository : Repository<QLD_AeroDynamicsDataLegacy>, IQLD_AeroDynamicsDataRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<QLD_AeroDynamicsDataLegacy> GetAll()
        {
            return QLD_AeroDynamicsDataLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<QLD_AeroDynamicsDataLegacy> Where(IWhereCondition whereCondition)
        {
            return QLD_AeroDynamicsDataLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// The four key parts go to the model's GetByKey in this order: iD, valid, serie,
        /// marketArea, then the connection. Swapping serie and marketArea would still compile,
        /// because both are strings, but would query with the two values exchanged.
        /// </summary>
        public virtual QLD_AeroDynamicsDataLegacy GetByKey(int iD, bool valid, String serie, String marketArea)
        {
            return QLD_AeroDynamicsDataLegacy.GetByKey(iD, valid, serie, marketArea, CreateConnection());
        }
        #endregion Methods
    }
}
