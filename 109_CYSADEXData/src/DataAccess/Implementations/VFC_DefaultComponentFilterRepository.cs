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
    /// This implementation handles all data manipulation for the VFC_DefaultComponentFilter table using Sql.
    /// </summary>
    public class VFC_DefaultComponentFilterRepository : Repository<VFC_DefaultComponentFilterLegacy>, IVFC_DefaultComponentFilterRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VFC_DefaultComponentFilterLegacy> GetAll()
        {        
            // Returns every filter row on a new connection, with no filtering here.
            return VFC_DefaultComponentFilterLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VFC_DefaultComponentFilterLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            // The condition is handed to GetList unchanged. Nothing here checks it against
            // VFC_DefaultComponentFilterLegacy columns.
            return VFC_DefaultComponentFilterLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region IVFC_DefaultComponentFilterRepository    
        /// <summary>
        /// The key is series plus controlComponent, in that order. Both are strings, so swapping
        /// them compiles but looks up a different row.
        /// </summary>
        public virtual VFC_DefaultComponentFilterLegacy GetByKey(string series, string controlComponent)
        {
            var conn = CreateConnection();
            return VFC_DefaultComponentFilterLegacy.GetByKey(series, controlComponent, conn);
        }
        #endregion IVFC_DefaultComponentFilterRepository
    }
}
