/*
 * Reads nozzle rows through static helpers on LNNozzlesLegacy, offering a full listing, condition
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
    
    /// <summary>CYSADEX6.DataAccess LNNozzlesRepository</summary>
    public class LNNozzlesRepository : Repository<LNNozzlesLegacy>, ILNNozzlesRepository
    {
        public override System.Collections.Generic.IEnumerable<LNNozzlesLegacy> GetAll()
        {
                return LNNozzlesLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// Hands the caller's condition unchanged to GetList.
		/// </summary>
		public override IEnumerable<LNNozzlesLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return LNNozzlesLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess LNNozzlesRepository GetByKey
        /// </summary>
        public virtual LNNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string hXNumber, string lN)
        {
            // Six key parts are forwarded in order: series, market area, validity, exchanger type,
            // exchanger number and the last string. Four of them are strings, so a wrong order
            // compiles unnoticed.
            DbConnection connection = CreateConnection();
            return LNNozzlesLegacy.GetByKey(serie, marketArea, valid, hXType, hXNumber, lN, connection);
        }
    }
}
