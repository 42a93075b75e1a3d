/*
 * Repository for TJN_KoeffizientenLegacy rows, read through the model's static GetList with a new
 * connection per call, plus a shortcut for the first row.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class TJN_KoeffizientenRepository : Repository<TJN_KoeffizientenLegacy>, ITJN_KoeffizientenRepository
    {
        /// <summary>
        /// Materializes all rows into a list and returns the first, or null when there are none.
        /// Which row comes first depends on the order GetList yields.
        /// </summary>
        public TJN_KoeffizientenLegacy GetTJNKoeffizientenData()
        {
            return GetAll().ToList().FirstOrDefault();
        }

        public override IEnumerable<TJN_KoeffizientenLegacy> GetAll()
        {
            return TJN_KoeffizientenLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<TJN_KoeffizientenLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return TJN_KoeffizientenLegacy.GetList(whereCondition, connection);
        }
    }
}
