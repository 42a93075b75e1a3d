/*
 * Reads WG_TechnischeDaten rows through a connection from the base repository and the model's
 * static GetList, with or without a condition. GetWGBerechnungdata picks one row by variant.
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
    public class WG_TechnischeDatenRepository : Repository< WG_TechnischeDatenLegacy>, IWG_TechnischeDatenRepository
    {
        /// <summary>
        /// Fetches every row and filters in memory. It returns the first row whose Variante matches
        /// exactly, or null when there is no match or no row.
        /// </summary>
        public WG_TechnischeDatenLegacy GetWGBerechnungdata(string variante)
        {
            var data = GetAll().ToList(); 

            return data.FirstOrDefault(f => f.Variante == variante);
        }

        public override IEnumerable<WG_TechnischeDatenLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return WG_TechnischeDatenLegacy.GetList(conn);
        }

        public override IEnumerable<WG_TechnischeDatenLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return WG_TechnischeDatenLegacy.GetList(whereCondition, conn);
        }

    }
#endregion
}
