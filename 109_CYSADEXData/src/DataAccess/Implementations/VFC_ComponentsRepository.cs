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
    /// This implementation handles all data manipulation for the VFC_Components table using Sql.
    /// </summary>
    public class VFC_ComponentsRepository : Repository<VFC_ComponentsLegacy>, IVFC_ComponentsRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_ComponentsLegacy> GetAll()
        {        
            return VFC_ComponentsLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="conditions">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_ComponentsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            var conn = CreateConnection();
            return VFC_ComponentsLegacy.GetList(conditions, conn);
        }
        #endregion Repository Methods

        #region IVFC_ComponentsRepository    
        /// <summary>
        /// All four strings together form the key. They must be given in the order
        /// controlComponent, controller, actuator, usage; swapping any two still compiles but looks
        /// up a different row.
        /// </summary>
        public virtual VFC_ComponentsLegacy GetByKey(string controlComponent, string controller, string actuator, string usage)
        {
            var conn = CreateConnection();
            // A new connection is opened for this lookup only.
            return VFC_ComponentsLegacy.GetByKey(controlComponent, controller, actuator, usage, conn);
        }
        #endregion IVFC_ComponentsRepository
    }
}
