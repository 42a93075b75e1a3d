/*
 * Reads rows through OrdercodeOptionsLegacy, with a full listing, condition queries and a lookup
 * by integer ID. The entity type differs from the one in OrderCodeOptionRepository despite the
 * similar name.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess OrdercodeOptionsRepository</summary>
    public class OrdercodeOptionsRepository : Repository<OrdercodeOptionsLegacy>, IOrdercodeOptionsRepository
    {
        public override System.Collections.Generic.IEnumerable<OrdercodeOptionsLegacy> GetAll()
        {
                return OrdercodeOptionsLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// The condition goes unchanged to GetList; this method does no filtering.
		/// </summary>
		public override IEnumerable<OrdercodeOptionsLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return OrdercodeOptionsLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess OrdercodeOptionsRepository GetByKey
        /// </summary>
        public virtual OrdercodeOptionsLegacy GetByKey(int iD)
        {
            // The single integer ID is the whole key, forwarded with the connection to
            // OrdercodeOptionsLegacy.GetByKey.
            DbConnection connection = CreateConnection();
            return OrdercodeOptionsLegacy.GetByKey(iD, connection);
        }
    }
}
