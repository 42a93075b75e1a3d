/*
 * Repository for SIL_MeasuredValuesLegacy rows, reached through the model's static methods with a
 * new connection per call. Besides list and key lookups, it finds a row by four text attributes.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class SIL_MeasuredValuesRepository : Repository<SIL_MeasuredValuesLegacy>, ISIL_MeasuredValuesRepository
    {
        /// <summary>
        /// Market area, type, thickness and construction are forwarded in that order to
        /// SIL_MeasuredValuesLegacy.Get. The order matters because all four are strings, and the
        /// compiler cannot catch a swap.
        /// </summary>
        public SIL_MeasuredValuesLegacy Get(string marketArea, string type, string thickness, string construction)
        {
            var connection = CreateConnection();
            return SIL_MeasuredValuesLegacy.Get(marketArea, type, thickness, construction, connection);
        }

        public override IEnumerable<SIL_MeasuredValuesLegacy> GetAll()
        {
            var connection = CreateConnection();
            return SIL_MeasuredValuesLegacy.GetList(connection);
        }
        
        public override IEnumerable<SIL_MeasuredValuesLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return SIL_MeasuredValuesLegacy.GetList(whereCondition, connection);
        }

		public virtual SIL_MeasuredValuesLegacy GetByKey(int iD)
		{
			return SIL_MeasuredValuesLegacy.GetByKey(iD, CreateConnection());
		}
    }
}
