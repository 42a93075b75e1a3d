/*
 * Reads VFC_SystemAttenuationLegacy rows by passing each query to the model's static methods along
 * with a connection from the inherited CreateConnection. Lists come from GetAll and Where.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VFC_SystemAttenuationRepository : Repository<VFC_SystemAttenuationLegacy>, IVFC_SystemAttenuationRepository
    {
        public override IEnumerable<VFC_SystemAttenuationLegacy> GetAll()
        {
            return VFC_SystemAttenuationLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<VFC_SystemAttenuationLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            DbConnection connection = CreateConnection();
            return VFC_SystemAttenuationLegacy.GetList(conditions, connection);
        }
        /// <summary>
        /// Single-row lookup by the integer id, with the result decided by the model's GetByKey.
        /// </summary>
        public virtual VFC_SystemAttenuationLegacy GetByKey(int id)
        {
            DbConnection connection = CreateConnection();
            return VFC_SystemAttenuationLegacy.GetByKey(id, connection);
        }
    }
}
