/*
 * Reads TJN_MassangabenLegacy rows through the model's static GetList, using a connection from the
 * inherited CreateConnection. The size lookup is built on top of GetAll rather than on Where.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class TJN_MassangabenRepository : Repository<TJN_MassangabenLegacy>, ITJN_MassangabenRepository
    {
        public TJN_MassangabenLegacy GetTJNMassangabenData(int groesse)
        {
            // Loads the full table and returns the first row whose Groesse equals the argument, or
            // null when no row does.
            return GetAll().ToList().FirstOrDefault(f => f.Groesse == groesse);
        }

        public override IEnumerable<TJN_MassangabenLegacy> GetAll()
        {
            return TJN_MassangabenLegacy.GetList(CreateConnection());
        }
        public override IEnumerable<TJN_MassangabenLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return TJN_MassangabenLegacy.GetList(whereCondition, connection);
        }
    }
}
