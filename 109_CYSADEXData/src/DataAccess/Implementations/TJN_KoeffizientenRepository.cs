using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataAccess;
using CYSADEX.Data.Models;
namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// This implementation handles all data manipulation for the TJN_Koeffizienten table using Sql.
    /// </summary>
    public class TJN_KoeffizientenRepository : Repository<TJN_KoeffizientenLegacy>, ITJN_KoeffizientenRepository
    {

        #region Repository Methods

        /// <summary>
        /// Reads the whole table and returns its first row, or null when the table is empty. Which
        /// row counts as first depends on the order GetList yields. Any further rows are ignored.
        /// </summary>
        public TJN_KoeffizientenLegacy GetTJNKoeffizientenData()
        {
            // ToList loads every row before FirstOrDefault runs.
            return GetAll().ToList().FirstOrDefault();
        }
        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<TJN_KoeffizientenLegacy> GetAll()
        {        
            // A new connection is created for each call.
            return TJN_KoeffizientenLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<TJN_KoeffizientenLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return TJN_KoeffizientenLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods
    }
}
