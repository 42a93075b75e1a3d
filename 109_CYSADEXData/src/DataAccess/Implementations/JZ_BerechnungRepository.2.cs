/*
 * Reads calculation rows through JZ_BerechnungLegacy and looks one up by variant by scanning the
 * full list in memory.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess JZ_BerechnungRepository</summary>
    public class JZ_BerechnungRepository : Repository<JZ_BerechnungLegacy>, IJZ_BerechnungRepository
    {

        public JZ_BerechnungLegacy GetJZBerechnungData(string variante)
        {
            // Fetches every row through GetAll, then keeps the first whose Variante equals the
            // argument exactly, case included. It yields null when no row matches.
            return GetAll().ToList().FirstOrDefault(f => f.Variante == variante);
        }
        public override System.Collections.Generic.IEnumerable<JZ_BerechnungLegacy> GetAll()
        {
                return JZ_BerechnungLegacy.GetList(CreateConnection());
        }
        
		public override IEnumerable<JZ_BerechnungLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return JZ_BerechnungLegacy.GetList(whereCondition, connection);
        }
    }
}
