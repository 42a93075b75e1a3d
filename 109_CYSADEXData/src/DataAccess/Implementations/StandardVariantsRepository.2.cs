/*
 * Repository for StandardVariantsLegacy rows. GetAll, Where and GetByKey each take a new
 * connection from CreateConnection and delegate to the model's static GetList or GetByKey.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class StandardVariantsRepository : Repository<StandardVariantsLegacy>, IStandardVariantsRepository
    {   
        public override IEnumerable<StandardVariantsLegacy> GetAll()
        {
            var connection = CreateConnection();
            return StandardVariantsLegacy.GetList(connection);
        }
        
        public override IEnumerable<StandardVariantsLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return StandardVariantsLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The integer id is passed, with a fresh connection, straight to
        /// StandardVariantsLegacy.GetByKey.
        /// </summary>
        public virtual StandardVariantsLegacy GetByKey(int id)
        {
            return StandardVariantsLegacy.GetByKey(id, CreateConnection());
        }
    }
}
