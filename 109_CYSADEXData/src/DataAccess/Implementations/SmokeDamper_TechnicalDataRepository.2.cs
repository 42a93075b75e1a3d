/*
 * Repository for SmokeDamper_TechnicalDataLegacy rows with only GetAll and Where, each of which
 * creates a connection and calls the model's static GetList.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class SmokeDamper_TechnicalDataRepository : Repository<SmokeDamper_TechnicalDataLegacy>, ISmokeDamper_TechnicalDataRepository
    {    
        public override IEnumerable<SmokeDamper_TechnicalDataLegacy> GetAll()
        {
            var connection = CreateConnection();
            return SmokeDamper_TechnicalDataLegacy.GetList(connection);
        }

        /// <summary>
        /// There is no key lookup here, so single rows are reached through Where or the base
        /// class's SingleWhere.
        /// </summary>
        public override IEnumerable<SmokeDamper_TechnicalDataLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return SmokeDamper_TechnicalDataLegacy.GetList(whereCondition, connection);
        }
    }
}
