/*
 * Reads AeroDynamicDataLegacy rows through the model's static loaders, giving each call a new
 * connection from CreateConnection. GetByKey selects one row by validity flag, serie and market
 * area.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class AeroDynamicDataRepository : Repository<AeroDynamicDataLegacy>, IAeroDynamicDataRepository
    {
        public override IEnumerable<AeroDynamicDataLegacy> GetAll()
        {
            return AeroDynamicDataLegacy.GetList(this.CreateConnection());
        }

        public override IEnumerable<AeroDynamicDataLegacy> Where(IWhereCondition conditions)
        {
            var cn = this.CreateConnection();
            return AeroDynamicDataLegacy.GetList(conditions, cn);
        }

        /// <summary>
        /// Because this is virtual, a derived repository can replace the key lookup and keep GetAll
        /// and Where as they are.
        /// </summary>
        public virtual AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea)
        {
            var cn = this.CreateConnection();
            return AeroDynamicDataLegacy.GetByKey(valid, serie, marketArea, cn);
        }
    }
}
