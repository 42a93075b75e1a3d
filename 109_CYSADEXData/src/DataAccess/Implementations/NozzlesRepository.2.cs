/*
 * Reads nozzle rows through static helpers on NozzlesLegacy, with a full listing, condition
 * queries and a six-part key lookup. Each method asks CreateConnection for its connection.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess NozzlesRepository</summary>
    public class NozzlesRepository : Repository<NozzlesLegacy>, INozzlesRepository
    {
        public override System.Collections.Generic.IEnumerable<NozzlesLegacy> GetAll()
        {
                return NozzlesLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// Forwards the condition as is to GetList; no filtering happens here.
		/// </summary>
		public override IEnumerable<NozzlesLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return NozzlesLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess NozzlesRepository GetByKey
        /// </summary>
        public virtual NozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string type, string state)
        {
            // The key runs series, market area, validity, exchanger type, type and state. Five of
            // these are strings, so swapping any two compiles but queries a different key.
            DbConnection connection = CreateConnection();
            return NozzlesLegacy.GetByKey(serie, marketArea, valid, hXType, type, state, connection);
        }
    }
}
