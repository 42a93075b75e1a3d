/*
 * Loads attachment rows through JZ_AnbauteileLegacy and adds a lookup by attachment name that
 * filters in memory over the full list.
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
    
    /// <summary>CYSADEX6.DataAccess JZ_AnbauteileRepository</summary>
    public class JZ_AnbauteileRepository : Repository<JZ_AnbauteileLegacy>, IJZ_AnbauteileRepository
    {
        /// <summary>
        /// Reads every row via GetAll and returns the first whose Anbauteil equals the argument by
        /// exact, case-sensitive string comparison. It returns null when nothing matches, and only
        /// the first row when names repeat.
        /// </summary>
        public JZ_AnbauteileLegacy GetByAttachment(string attachment)
        {
            return GetAll().ToList().FirstOrDefault(f => f.Anbauteil == attachment);
        }
        public override System.Collections.Generic.IEnumerable<JZ_AnbauteileLegacy> GetAll()
        {
                return JZ_AnbauteileLegacy.GetList(CreateConnection());
        }
        
		public override IEnumerable<JZ_AnbauteileLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return JZ_AnbauteileLegacy.GetList(whereCondition, connection);
        }
    }
}
