using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataAccess;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// This implementation handles all data manipulation for the VFC_SystemAttenuation table using Sql.
    /// </summary>
    public class VFC_SystemAttenuationRepository : Repository<VFC_SystemAttenuationLegacy>, IVFC_SystemAttenuationRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_SystemAttenuationLegacy> GetAll()
        {        
            // Returns the whole attenuation table on a new connection.
            return VFC_SystemAttenuationLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="conditions">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_SystemAttenuationLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            // The condition is passed through unchanged. Nothing here checks that it targets
            // VFC_SystemAttenuationLegacy columns.
            var conn = CreateConnection();
            return VFC_SystemAttenuationLegacy.GetList(conditions, conn);
        }
        #endregion Repository Methods

        #region IVFC_SystemAttenuationRepository    
        /// <summary>
        /// An integer id is the whole key. The lookup runs in the data layer, not over GetAll.
        /// </summary>
        public virtual VFC_SystemAttenuationLegacy GetByKey(int id)
        {
            var conn = CreateConnection();
            return VFC_SystemAttenuationLegacy.GetByKey(id, conn);
        }
        #endregion IVFC_SystemAttenuationRepository
    }
}
