/*
 * Reads order code option rows through OrderCodeOptionLegacy, with a full listing, condition
 * queries and a lookup by integer ID. It is a separate class from OrdercodeOptionsRepository,
 * which works on another entity type.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess OrderCodeOptionRepository</summary>
    public class OrderCodeOptionRepository : Repository<OrderCodeOptionLegacy>, IOrderCodeOptionRepository
    {
        public override System.Collections.Generic.IEnumerable<OrderCodeOptionLegacy> GetAll()
        {
                return OrderCodeOptionLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// Hands the caller's condition unchanged to GetList.
		/// </summary>
		public override IEnumerable<OrderCodeOptionLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return OrderCodeOptionLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess OrderCodeOptionRepository GetByKey
        /// </summary>
        public virtual OrderCodeOptionLegacy GetByKey(int orderCodeOptionID)
        {
            // Only the integer orderCodeOptionID is needed; it goes with the connection to
            // OrderCodeOptionLegacy.GetByKey.
            DbConnection connection = CreateConnection();
            return OrderCodeOptionLegacy.GetByKey(orderCodeOptionID, connection);
        }
    }
}
