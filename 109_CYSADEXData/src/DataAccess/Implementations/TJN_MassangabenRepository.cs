using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataAccess;
using CYSADEX.Data.Models;
namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// This implementation handles all data manipulation for the TJN_Massangaben table using Sql.
    /// </summary>
    public class TJN_MassangabenRepository : Repository<TJN_MassangabenLegacy>, ITJN_MassangabenRepository
    {

        #region Repository Methods

        /// <summary>
        /// Loads every row and returns the first whose Groesse equals the given size, or null when
        /// none does. Duplicate sizes beyond the first are ignored. Nothing is cached between
        /// calls.
        /// </summary>
        public TJN_MassangabenLegacy GetTJNMassangabenData(int groesse)
        {
            return GetAll().ToList().FirstOrDefault(f => f.Groesse == groesse);
        }
        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<TJN_MassangabenLegacy> GetAll()
        {        
            // A new connection is created for each call, as in the other repositories.
            return TJN_MassangabenLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<TJN_MassangabenLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return TJN_MassangabenLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods
    }
}
