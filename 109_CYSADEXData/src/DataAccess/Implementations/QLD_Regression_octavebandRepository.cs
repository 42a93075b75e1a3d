/*
 * Reads QLD_Regression_octavebandLegacy rows by forwarding each call to the model's static
 * loaders, along with a connection from CreateConnection. Single rows are keyed by their integer
 * frequency.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class QLD_Regression_octavebandRepository : Repository<QLD_Regression_octavebandLegacy>, IQLD_Regression_octavebandRepository
    {
        public override IEnumerable<QLD_Regression_octavebandLegacy> GetAll()
        {
            return QLD_Regression_octavebandLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<QLD_Regression_octavebandLegacy> Where(IWhereCondition whereCondition)
        {
            return QLD_Regression_octavebandLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// The frequency value serves as the key here; it is passed unchanged to the model's
        /// GetByKey on a new connection.
        /// </summary>
        public virtual QLD_Regression_octavebandLegacy GetByKey(int frequency)
        {
            return QLD_Regression_octavebandLegacy.GetByKey(frequency, CreateConnection());
        }
    }
}
