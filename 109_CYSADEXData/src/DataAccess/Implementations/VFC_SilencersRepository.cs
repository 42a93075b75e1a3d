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
    /// This implementation handles all data manipulation for the VFC_Silencers table using Sql.
    /// </summary>
    public class VFC_SilencersRepository : Repository<VFC_SilencersLegacy>, IVFC_SilencersRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_SilencersLegacy> GetAll()
        {        
            // Returns every silencer row on a new connection, with no filtering here.
            return VFC_SilencersLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="conditions">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_SilencersLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            // There is no key lookup for this table. Single rows are reached only through a
            // condition passed here unchanged.
            var conn = CreateConnection();
            return VFC_SilencersLegacy.GetList(conditions, conn);
        }
        #endregion Repository Methods
    }
}
