/*
 * Repository for TechnicalDataMappingLegacy rows. GetAll, Where and GetByKey each create a
 * connection through the base class and delegate to the model's static methods.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class TechnicalDataMappingRepository : Repository<TechnicalDataMappingLegacy>, ITechnicalDataMappingRepository
    {   
        public override IEnumerable<TechnicalDataMappingLegacy> GetAll()
        {
            var connection = CreateConnection();
            return TechnicalDataMappingLegacy.GetList(connection);
        }
        
        public override IEnumerable<TechnicalDataMappingLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return TechnicalDataMappingLegacy.GetList(whereCondition, connection);
        }

		/// <summary>
		/// Looks up one mapping by its integer ID, creating a new connection for the call.
		/// </summary>
		public virtual TechnicalDataMappingLegacy GetByKey(int mappingID)
		{
			return TechnicalDataMappingLegacy.GetByKey(mappingID, CreateConnection());
		}
    }
}
