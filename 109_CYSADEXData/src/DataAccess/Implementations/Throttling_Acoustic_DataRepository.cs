using System.Collections.Generic;
using System.Linq;
using System.Data.Common;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// This implementation handles all data manipulation for the Throttling_Acoustic_Data table using Sql.
    /// </summary>
    public class Throttling_Acoustic_DataRepository : Repository<Throttling_Acoustic_DataLegacy>, IThrottling_Acoustic_DataRepository
    {
        #region Repository
        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<Throttling_Acoustic_DataLegacy> GetAll()
        {
            // Each call opens its own connection through CreateConnection. No connection is shared
            // or cached between calls in this class.
            return Throttling_Acoustic_DataLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<Throttling_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            // The condition is passed on unchanged. Building one that fits this table's columns,
            // for example through GetCondition, is left to the caller.
            var conn = CreateConnection();
            return Throttling_Acoustic_DataLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository

        #region IThrottling_Acoustic_Data_Repository    
        /// <summary>
        /// Gets a Throttling_Acoustic_Data item with a certain id.
        /// </summary>
        /// <param name="id">Identifier of the requested Throttling_Acoustic_Data item.</param>
        /// <returns>The Throttling_Acoustic_Data item with the given id, or null.</returns>
        public virtual Throttling_Acoustic_DataLegacy GetByKey(int id)
        {
            // The id goes to the data layer as a key lookup instead of filtering the GetAll result
            // in memory. The class summary promises null when no row has that id.
            var conn = CreateConnection();
            return Throttling_Acoustic_DataLegacy.GetByKey(id, conn);
        }
        #endregion IThrottling_Acoustic_Data_Repository
    }
}
