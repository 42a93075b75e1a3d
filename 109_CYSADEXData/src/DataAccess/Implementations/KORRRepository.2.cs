/*
 * Reads correction rows through static helpers on KORRLegacy. It offers a full listing, condition
 * queries and a lookup by a four-part key, with each method getting its connection from
 * CreateConnection.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess KORRRepository</summary>
    public class KORRRepository : Repository<KORRLegacy>, IKORRRepository
    {
        public override System.Collections.Generic.IEnumerable<KORRLegacy> GetAll()
        {
                return KORRLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// The condition goes straight to GetList; no filtering happens here.
		/// </summary>
		public override IEnumerable<KORRLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return KORRLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess KORRRepository GetByKey
        /// </summary>
        public virtual KORRLegacy GetByKey(int id, string sERIE, string marketArea, bool vALID)
        {
            // The key combines the integer id, series, market area and validity flag, passed on in
            // that order.
            DbConnection connection = CreateConnection();
            return KORRLegacy.GetByKey(id, sERIE, marketArea, vALID, connection);
        }
    }
}
