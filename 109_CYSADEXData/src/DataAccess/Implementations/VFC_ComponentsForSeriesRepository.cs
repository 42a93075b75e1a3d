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
    /// This implementation handles all data manipulation for the VFC_ComponentsForSeries table using Sql.
    /// </summary>
    public class VFC_ComponentsForSeriesRepository : Repository<VFC_ComponentsForSeriesLegacy>, IVFC_ComponentsForSeriesRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_ComponentsForSeriesLegacy> GetAll()
        {        
            // This table has no key lookup in this repository. Single rows are found through Where
            // with a caller-built condition.
            return VFC_ComponentsForSeriesLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="conditions">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_ComponentsForSeriesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            // A new connection is created per call, and the condition is passed on without checks.
            var conn = CreateConnection();
            return VFC_ComponentsForSeriesLegacy.GetList(conditions, conn);
        }
        #endregion Repository Methods
    }
}
