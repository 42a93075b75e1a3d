/*
 * Reads ADD_ProcondifLegacy rows. GetAll loads the whole table and Where loads the rows that match
 * a condition; both pass a new connection from CreateConnection to the model's GetList.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ADD_ProcondifRepository : Repository<ADD_ProcondifLegacy>, IADD_ProcondifRepository
    {
        public override IEnumerable<ADD_ProcondifLegacy> GetAll()
        {
            return ADD_ProcondifLegacy.GetList(this.CreateConnection());
        }

        public override IEnumerable<ADD_ProcondifLegacy> Where(IWhereCondition whereCondition)
        {
            var cn = this.CreateConnection();
            return ADD_ProcondifLegacy.GetList(whereCondition, cn);
        }
    }
}
