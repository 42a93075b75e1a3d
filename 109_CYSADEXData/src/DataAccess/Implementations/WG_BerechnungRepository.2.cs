/*
 * Reads WG_Berechnung rows through a connection from the base repository: all rows, rows matching
 * a condition, or one row picked by variant.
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

    public class WG_BerechnungRepository :
        Repository<WG_BerechnungLegacy>, IWG_BerechnungRepository
    {
        /// <summary>
        /// Loads every row and filters in memory. It returns the first row whose Variante equals
        /// the argument under ordinal comparison, or null when none does.
        /// </summary>
        public WG_BerechnungLegacy GetWGBerechnungData(string variante)
        {
            return GetAll().ToList().FirstOrDefault(f => f.Variante == variante);
        }

        public override IEnumerable<WG_BerechnungLegacy> GetAll()
        {
            return WG_BerechnungLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<WG_BerechnungLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return WG_BerechnungLegacy.GetList(whereCondition, conn);
        }
    }
}
