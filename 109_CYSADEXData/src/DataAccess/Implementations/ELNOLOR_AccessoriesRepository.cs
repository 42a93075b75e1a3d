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
    /// This implementation handles all data manipulation for the ELNOLOR_Accessories table using Sql.
    /// </summary>
    public class ELNOLOR_AccessoriesRepository : Repository<ELNOLOR_AccessoriesLegacy>, ITNC_AccessoriesRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<ELNOLOR_AccessoriesLegacy> GetAll()
        {        
            // Each query opens its own connection. This repository keeps no connection or result
            // state between calls.
            return ELNOLOR_AccessoriesLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<ELNOLOR_AccessoriesLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            // The condition is handed on as given. Nothing here checks that it was built from
            // ELNOLOR_AccessoriesLegacy columns.
            return ELNOLOR_AccessoriesLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region ITNC_AccessoriesRepository    
        /// <summary>
        /// The identifier is the single key of this table. It reaches the data layer unchanged,
        /// with no trimming or case folding here.
        /// </summary>
        public virtual ELNOLOR_AccessoriesLegacy GetByKey(string identifier)
        {
            var conn = CreateConnection();
            return ELNOLOR_AccessoriesLegacy.GetByKey(identifier, conn);
        }
        #endregion ITNC_AccessoriesRepository
    }
}
