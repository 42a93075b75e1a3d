/*
 * Reads QLD_Regression_octavebandLegacy rows through the model's static GetList and GetByKey,
 * passing each a connection from the inherited CreateConnection. A single row is looked up by an
 * int frequency rather than by an id.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class QLD_Regression_octavebandRepository : Repository<QLD_Regression_octavebandLegacy>, IQLD_Regression_octavebandRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<QLD_Regression_octavebandLegacy> GetAll()
        {
            return QLD_Regression_octavebandLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<QLD_Regression_octavebandLegacy> Where(IWhereCondition whereCondition)
        {
            return QLD_Regression_octavebandLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// The frequency is handed on as given, with no rounding or range check here; what a
        /// missing row yields is up to the model's GetByKey.
        /// </summary>
        public virtual QLD_Regression_octavebandLegacy GetByKey(int frequency)
        {
            return QLD_Regression_octavebandLegacy.GetByKey(frequency, CreateConnection());
        }
        #endregion Methods
    }
}
