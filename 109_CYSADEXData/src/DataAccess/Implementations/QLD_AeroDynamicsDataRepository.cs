/*
 * Reads QLD_AeroDynamicsDataLegacy rows through the model's static loaders, with each call getting
 * a connection from CreateConnection. Single rows are found by a four-part key.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class QLD_AeroDynamicsDataRepository : Repository<QLD_AeroDynamicsDataLegacy>, IQLD_AeroDynamicsDataRepository
    {
        public override IEnumerable<QLD_AeroDynamicsDataLegacy> GetAll()
        {
            return QLD_AeroDynamicsDataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<QLD_AeroDynamicsDataLegacy> Where(IWhereCondition whereCondition)
        {
            return QLD_AeroDynamicsDataLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// All four parts, the ID, the valid flag, the serie and the market area, go to the model
        /// together. One row is picked by the full combination, not by the ID alone.
        /// </summary>
        public virtual QLD_AeroDynamicsDataLegacy GetByKey(int iD, bool valid, string serie, string marketArea)
        {
            return QLD_AeroDynamicsDataLegacy.GetByKey(iD, valid, serie, marketArea, CreateConnection());
        }
    }
}
