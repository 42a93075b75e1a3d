/*
 * Reads ADDExt_AeroDynamicDataLegacy rows by passing each query to the model's static loaders,
 * along with a new connection from CreateConnection. Each method gets its own connection, so the
 * calls share no state and can run in any order.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ADDExt_AeroDynamicDataRepository : Repository<ADDExt_AeroDynamicDataLegacy>, IADDExt_AeroDynamicDataRepository
    {
        public override IEnumerable<ADDExt_AeroDynamicDataLegacy> GetAll()
        {
            return ADDExt_AeroDynamicDataLegacy.GetList(this.CreateConnection());
        }

        public override IEnumerable<ADDExt_AeroDynamicDataLegacy> Where(IWhereCondition whereCondition)
        {
            var cn = this.CreateConnection();
            return ADDExt_AeroDynamicDataLegacy.GetList(whereCondition, cn);
        }

        /// <summary>
        /// Looks up one record by the three-part key of validity flag, serie and market area. The
        /// model's GetByKey decides how the match is made.
        /// </summary>
        public virtual ADDExt_AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea)
        {
            var cn = this.CreateConnection();
            return ADDExt_AeroDynamicDataLegacy.GetByKey(valid, serie, marketArea, cn);
        }
    }
}
