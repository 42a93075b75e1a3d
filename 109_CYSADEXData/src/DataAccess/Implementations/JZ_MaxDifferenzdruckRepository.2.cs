/*
 * Reads maximum differential pressure rows through JZ_MaxDifferenzdruckLegacy and adds a lookup by
 * variant that scans the full list in memory.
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
    
    /// <summary>CYSADEX6.DataAccess JZ_MaxDifferenzdruckRepository</summary>
    public class JZ_MaxDifferenzdruckRepository : Repository<JZ_MaxDifferenzdruckLegacy>, IJZ_MaxDifferenzdruckRepository
    {
        /// <summary>
        /// Loads all rows via GetAll and returns the first whose Variante equals the argument by
        /// case-sensitive comparison, or null if there is none. When variants repeat, the row that
        /// comes first from GetList is the one returned.
        /// </summary>
        public JZ_MaxDifferenzdruckLegacy GetJZMaxDifferenzDruckData(string variante)
        {
            return GetAll().ToList().FirstOrDefault(f => f.Variante == variante);
        }
        public override System.Collections.Generic.IEnumerable<JZ_MaxDifferenzdruckLegacy> GetAll()
        {
                return JZ_MaxDifferenzdruckLegacy.GetList(CreateConnection());
        }
        
		public override IEnumerable<JZ_MaxDifferenzdruckLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return JZ_MaxDifferenzdruckLegacy.GetList(whereCondition, connection);
        }
    }
}
