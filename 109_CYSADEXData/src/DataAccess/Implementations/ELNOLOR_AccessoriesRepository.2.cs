/*
 * Reads ELNOLOR_AccessoriesLegacy rows by handing each query to the model type's static methods,
 * together with the connection returned by the inherited CreateConnection. GetAll returns the
 * whole table, Where filters with a condition object, and GetByKey looks up one row by its string
 * identifier. The repository keeps no state of its own between calls.
 */
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ELNOLOR_AccessoriesRepository : Repository<ELNOLOR_AccessoriesLegacy>, ITNC_AccessoriesRepository
    {
        public override IEnumerable<ELNOLOR_AccessoriesLegacy> GetAll()
        {
            return ELNOLOR_AccessoriesLegacy.GetList(CreateConnection());
        }
        public override IEnumerable<ELNOLOR_AccessoriesLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return ELNOLOR_AccessoriesLegacy.GetList(whereCondition, connection);
        }
        public virtual ELNOLOR_AccessoriesLegacy GetByKey(string identifier)
        {
            DbConnection connection = CreateConnection();
            return ELNOLOR_AccessoriesLegacy.GetByKey(identifier, connection);
        }
    }
}
