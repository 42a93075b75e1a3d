/*
 * Reads VFC_ComponentsLegacy rows through the model's static queries, with each method taking its
 * connection from the inherited CreateConnection. Rows are fetched in full, by condition, or by a
 * four-part key.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_ComponentsRepository : Repository<VFC_ComponentsLegacy>, IVFC_ComponentsRepository
    {
        public override IEnumerable<VFC_ComponentsLegacy> GetAll()
        {
            return VFC_ComponentsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<VFC_ComponentsLegacy> Where(IWhereCondition conditions)
        {
            DbConnection connection = CreateConnection();
            return VFC_ComponentsLegacy.GetList(conditions, connection);
        }

        /// <summary>
        /// The key has four string parts, passed in the order control component, controller,
        /// actuator, usage. Swapping two of them would query a different key.
        /// </summary>
        public virtual VFC_ComponentsLegacy GetByKey(string controlComponent, string controller, string actuator, string usage)
        {
            DbConnection connection = CreateConnection();
            return VFC_ComponentsLegacy.GetByKey(controlComponent, controller, actuator, usage, connection);
        }
    }
}
