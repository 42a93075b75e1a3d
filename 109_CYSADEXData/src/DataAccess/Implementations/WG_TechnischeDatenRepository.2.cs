/*
 * Reads WG_TechnischeDaten rows through a connection from the base repository: all rows, rows
 * matching a condition, or one row picked by variant.
 */
namespace CYSADEX.Data.DataAccess.Implementations
{
    using System.Collections.Generic;
    using System.Data.Common;
    using System.Linq;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using Interfaces;
    using Models;

    public class WG_TechnischeDatenRepository :
        Repository<WG_TechnischeDatenLegacy>, IWG_TechnischeDatenRepository
    {
        /// <summary>
        /// Despite its name, this searches the technical-data rows. It loads all of them and
        /// returns the first whose Variante equals the argument exactly, or null.
        /// </summary>
        public WG_TechnischeDatenLegacy GetWGBerechnungdata(string variante)
        {
            return GetAll().ToList().FirstOrDefault(f => f.Variante == variante);
        }

        public override IEnumerable<WG_TechnischeDatenLegacy> GetAll()
        {
            return WG_TechnischeDatenLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<WG_TechnischeDatenLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return WG_TechnischeDatenLegacy.GetList(whereCondition, conn);
        }
    }
}
