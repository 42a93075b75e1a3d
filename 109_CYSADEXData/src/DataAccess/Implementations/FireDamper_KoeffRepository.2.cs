/*
 * Reads fire damper coefficient rows and offers only the generic access: GetAll and Where each
 * open a connection and pass it to the static FireDamper_KoeffLegacy loaders, and the class adds
 * no lookup methods of its own.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FireDamper_KoeffRepository : Repository<FireDamper_KoeffLegacy>, IFireDamper_KoeffRepository
    {
        public override IEnumerable<FireDamper_KoeffLegacy> GetAll()
        {
            var connection = CreateConnection();
            return FireDamper_KoeffLegacy.GetList(connection);
        }

        public override IEnumerable<FireDamper_KoeffLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireDamper_KoeffLegacy.GetList(whereCondition, connection);
        }
    }
}
