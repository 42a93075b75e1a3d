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
    /// This implementation handles all data manipulation for the TJN_Korrekturwerte table using Sql.
    /// </summary>
    public class TJN_KorrekturwerteRepository : Repository<TJN_KorrekturwerteLegacy>, ITJN_KorrekturwerteRepository
    {

        #region Repository Methods

        /// <summary>
        /// Loads every row and filters in memory, so the cost grows with the table. GetByKey below
        /// sends the same three keys to the data layer and takes variante as an int.
        /// </summary>
        public TJN_KorrekturwerteLegacy GetTJNKorrekturwerte(string groesse, string variante, int neigungswinkel)
        {
            // int.Parse runs per row, and only after Groesse has matched. With no matching size
            // the result is null even for non-numeric variante. Otherwise non-numeric or null text
            // throws. Surrounding spaces are accepted: " 2 " matches Variante 2.
            return GetAll().ToList().FirstOrDefault(f => f.Groesse == groesse && f.Variante == int.Parse(variante) && f.Neigungswinkel == neigungswinkel);
        }
        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<TJN_KorrekturwerteLegacy> GetAll()
        {        
            return TJN_KorrekturwerteLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<TJN_KorrekturwerteLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return TJN_KorrekturwerteLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region ITJN_KorrekturwerteRepository
        public virtual TJN_KorrekturwerteLegacy GetByKey(string groesse, int variante, int neigungswinkel)
        {
            var conn = CreateConnection();
            // The key order is groesse, variante, neigungswinkel.
            return TJN_KorrekturwerteLegacy.GetByKey(groesse, variante, neigungswinkel, conn);
        }
        #endregion ITJN_KorrekturwerteRepository
    }
}
