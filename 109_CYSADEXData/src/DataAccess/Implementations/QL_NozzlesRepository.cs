/*
 * Reads QL_NozzlesLegacy rows through the model's static GetList, handing each call a connection
 * from CreateConnection. Only GetAll and Where are offered, with no key lookup.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class QL_NozzlesRepository : Repository<QL_NozzlesLegacy>, IQL_NozzlesRepository
    {
        public override IEnumerable<QL_NozzlesLegacy> GetAll()
        {
            return QL_NozzlesLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Filtering is left to the condition object and the model's GetList; this method only adds
        /// a connection.
        /// </summary>
        public override IEnumerable<QL_NozzlesLegacy> Where(IWhereCondition whereCondition)
        {
            return QL_NozzlesLegacy.GetList(whereCondition, CreateConnection());
        }       
    }
}
