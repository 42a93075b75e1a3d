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
    /// This implementation handles all data manipulation for the VFC_Options table using Sql.
    /// </summary>
    public class VFC_OptionsRepository : Repository<VFC_OptionsLegacy>, IVFC_OptionsRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_OptionsLegacy> GetAll()
        {        
            // Returns the full options table on a new connection.
            return VFC_OptionsLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_OptionsLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            // There is no key lookup for this table. Specific options are selected only through a
            // condition passed here unchanged.
            var conn = CreateConnection();
            return VFC_OptionsLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods
    }
}
