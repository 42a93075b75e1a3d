/*
 * Reads WG_Berechnung rows through a connection from the base repository and the model's static
 * GetList, optionally filtered by a condition. GetWGBerechnungData picks a row by variant.
 */
using System.Collections.Generic;
using System.Linq;
using System.Data.Common;

using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;

using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    #region Model
    public class WG_BerechnungRepository : Repository< WG_BerechnungLegacy>, IWG_BerechnungRepository
    {
        /// <summary>
        /// Loads the whole table, then returns the first row whose Variante equals the argument
        /// exactly (case-sensitive), or null if none does.
        /// </summary>
        public WG_BerechnungLegacy GetWGBerechnungData(string variante)
        {
            var data = GetAll().ToList(); 

            return data.FirstOrDefault(f => f.Variante == variante);
        }

        public override IEnumerable<WG_BerechnungLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return WG_BerechnungLegacy.GetList(conn);
        }

        public override IEnumerable<WG_BerechnungLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return WG_BerechnungLegacy.GetList(whereCondition, conn);
        }

    }
    #endregion
}
