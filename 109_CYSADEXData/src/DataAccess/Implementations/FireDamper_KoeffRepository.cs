/*
 * Exposes FireDamper_KoeffLegacy rows through the base operations only. GetAll loads every row and
 * Where loads the rows that match an IWhereCondition, and both pass the model's static loader a
 * connection from CreateConnection on that call.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the FireDamper_Koeff table in the database.
    /// </summary>
    public class FireDamper_KoeffRepository : Repository<FireDamper_KoeffLegacy>, IFireDamper_KoeffRepository
    {
        public override IEnumerable<FireDamper_KoeffLegacy> GetAll()
        {
            return FireDamper_KoeffLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<FireDamper_KoeffLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireDamper_KoeffLegacy.GetList(whereCondition, connection);
        }
    }
}
