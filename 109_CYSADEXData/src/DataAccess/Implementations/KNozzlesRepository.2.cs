/*
 * Reads nozzle rows through static helpers on KNozzlesLegacy. Listing, condition queries and a
 * five-part key lookup each ask CreateConnection for a connection on every call.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess KNozzlesRepository</summary>
    public class KNozzlesRepository : Repository<KNozzlesLegacy>, IKNozzlesRepository
    {
        public override System.Collections.Generic.IEnumerable<KNozzlesLegacy> GetAll()
        {
                return KNozzlesLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// Passes the condition unchanged to GetList and does no filtering itself.
		/// </summary>
		public override IEnumerable<KNozzlesLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return KNozzlesLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess KNozzlesRepository GetByKey
        /// </summary>
        public virtual KNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string vH, bool bLong)
        {
            // All five key parts must be supplied; the two booleans sit between and after the
            // strings, so their positions must match GetByKey on KNozzlesLegacy.
            DbConnection connection = CreateConnection();
            return KNozzlesLegacy.GetByKey(serie, marketArea, valid, vH, bLong, connection);
        }
    }
}
