/*
 * Repository for RangeLegacy rows, with lookups by order code option and by range key. Every
 * method takes a new connection from CreateConnection and delegates to a static RangeLegacy
 * method.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class RangeRepository : Repository<RangeLegacy>, IRangeRepository
    {
        public virtual RangeLegacy GetByOrderCodeOption(int orderCodeOptionId)
		{
			return RangeLegacy.GetByOrderCodeOption(orderCodeOptionId, CreateConnection());
		}
        
        /// <summary>
        /// Reads only OrderCodeOptionID and calls the virtual int overload, so overriding that
        /// overload changes this one too; a null argument throws NullReferenceException.
        /// </summary>
        public virtual RangeLegacy GetByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption)
        {
            return GetByOrderCodeOption(orderCodeOption.OrderCodeOptionID);
        }
        
        public override IEnumerable<RangeLegacy> GetAll()
        {
            var connection = CreateConnection();
            return RangeLegacy.GetList(connection);
        }
        
        public override IEnumerable<RangeLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return RangeLegacy.GetList(whereCondition, connection);
        }

        public virtual RangeLegacy GetByKey(int rangeID)
        {
            var connection = CreateConnection();
            return RangeLegacy.GetByKey(rangeID, connection);
        }
    }
}
